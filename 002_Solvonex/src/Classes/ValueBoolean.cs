namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;

  using Solvonex.Delegates;

  /// <summary>
  /// Holds a boolean as a control's value. A change raises Changing (the old value still in place),
  /// then stores the value, notifies the owner control and raises Changed. Assigning the value it
  /// already holds raises nothing.
  /// </summary>
  [DefaultProperty("AsBoolean")]
  public class ValueBoolean : SubClassBase {

    private bool m_Value;

    public ValueBoolean() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.AsBoolean = false;
    }

    #region Events

    /// <summary>
    /// Raised before a new value is stored; e.ValueOld is the value still held.
    /// </summary>
    public event ValueBooleanEventHandler Changing;

    /// <summary>
    /// Raised after a new value is stored.
    /// </summary>
    public event ValueBooleanEventHandler Changed;

    #endregion

    #region AsBoolean

    private bool ShouldSerializeAsBoolean() {
      return this.PropertyShouldSerialize("AsBoolean");
    }

    private void ResetAsBoolean() {
      this.PropertyReset("AsBoolean");
    }

    [Description(""), Category("Solvonex"), RefreshProperties(RefreshProperties.All)]
    public bool AsBoolean {
      get { return m_Value; }
      set {
        this.PropertyUpdateDefault("AsBoolean", value);
        if(m_Value != value) {
          ValueBooleanEventArgs e = new ValueBooleanEventArgs(m_Value, value);
          if(Changing != null)
            Changing(this, e);
          m_Value = value;
          this.DoPropertyChange(this, "AsBoolean");
          if(Changed != null)
            Changed(this, e);
        }
      }
    }

    #endregion
  }

  /// <summary>
  /// The old and the new value of a ValueBoolean change.
  /// </summary>
  public class ValueBooleanEventArgs : EventArgs {

    private bool m_ValueOld, m_ValueNew;

    public ValueBooleanEventArgs(bool valueOld, bool valueNew) {
      m_ValueOld = valueOld;
      m_ValueNew = valueNew;
    }

    public bool ValueOld {
      get { return m_ValueOld; }
    }

    public bool ValueNew {
      get { return m_ValueNew; }
    }
  }
}
