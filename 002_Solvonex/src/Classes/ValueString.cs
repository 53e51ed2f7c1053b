namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;

  using Solvonex.Delegates;

  /// <summary>
  /// Holds a string as a control's value. A change raises Changing (the old value still in place),
  /// then stores the value, notifies the owner control and raises Changed. Assigning the value it
  /// already holds raises nothing.
  /// </summary>
  [DefaultProperty("AsString")]
  public class ValueString : SubClassBase {

    private string m_Value;

    public ValueString() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.AsString = "";
    }

    #region Events

    /// <summary>
    /// Raised before a new value is stored; e.ValueOld is the value still held.
    /// </summary>
    public event ValueStringEventHandler Changing;

    /// <summary>
    /// Raised after a new value is stored.
    /// </summary>
    public event ValueStringEventHandler Changed;

    #endregion

    #region AsString

    private bool ShouldSerializeAsString() {
      return this.PropertyShouldSerialize("AsString");
    }

    private void ResetAsString() {
      this.PropertyReset("AsString");
    }

    [Description(""), Category("Solvonex"), RefreshProperties(RefreshProperties.All)]
    public string AsString {
      get { return m_Value; }
      set {
        this.PropertyUpdateDefault("AsString", value);
        if(m_Value != value) {
          ValueStringEventArgs e = new ValueStringEventArgs(m_Value, value);
          if(Changing != null)
            Changing(this, e);
          m_Value = value;
          this.DoPropertyChange(this, "AsString");
          if(Changed != null)
            Changed(this, e);
        }
      }
    }

    #endregion
  }

  /// <summary>
  /// The old and the new value of a ValueString change.
  /// </summary>
  public class ValueStringEventArgs : EventArgs {

    private string m_ValueOld, m_ValueNew;

    public ValueStringEventArgs(string valueOld, string valueNew) {
      m_ValueOld = valueOld;
      m_ValueNew = valueNew;
    }

    public string ValueOld {
      get { return m_ValueOld; }
    }

    public string ValueNew {
      get { return m_ValueNew; }
    }
  }
}
