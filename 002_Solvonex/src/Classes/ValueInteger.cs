namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;

  using Solvonex.Delegates;

  /// <summary>
  /// Holds a whole number (int) as a control's value. A change raises Changing (the old value still in place),
  /// then stores the value, notifies the owner control and raises Changed. Assigning the value it
  /// already holds raises nothing.
  /// </summary>
  [DefaultProperty("AsInteger")]
  public class ValueInteger : SubClassBase {

    private int m_Value;

    public ValueInteger() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.AsInteger = 0;
    }

    #region Events

    /// <summary>
    /// Raised before a new value is stored; e.ValueOld is the value still held.
    /// </summary>
    public event ValueIntegerEventHandler Changing;

    /// <summary>
    /// Raised after a new value is stored.
    /// </summary>
    public event ValueIntegerEventHandler Changed;

    #endregion

    #region AsInteger

    private bool ShouldSerializeAsInteger() {
      return this.PropertyShouldSerialize("AsInteger");
    }

    private void ResetAsInteger() {
      this.PropertyReset("AsInteger");
    }

    [Description(""), Category("Solvonex"), RefreshProperties(RefreshProperties.All)]
    public int AsInteger {
      get { return m_Value; }
      set {
        this.PropertyUpdateDefault("AsInteger", value);
        if(m_Value != value) {
          ValueIntegerEventArgs e = new ValueIntegerEventArgs(m_Value, value);
          if(Changing != null)
            Changing(this, e);
          m_Value = value;
          this.DoPropertyChange(this, "AsInteger");
          if(Changed != null)
            Changed(this, e);
        }
      }
    }

    #endregion
  }

  /// <summary>
  /// The old and the new value of a ValueInteger change.
  /// </summary>
  public class ValueIntegerEventArgs : EventArgs {

    private int m_ValueOld, m_ValueNew;

    public ValueIntegerEventArgs(int valueOld, int valueNew) {
      m_ValueOld = valueOld;
      m_ValueNew = valueNew;
    }

    public int ValueOld {
      get { return m_ValueOld; }
    }

    public int ValueNew {
      get { return m_ValueNew; }
    }
  }
}
