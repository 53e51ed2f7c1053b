namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;

  using Solvonex.Delegates;

  /// <summary>
  /// Holds a date and time as a control's value. A change raises Changing (the old value still in place),
  /// then stores the value, notifies the owner control and raises Changed. Assigning the value it
  /// already holds raises nothing.
  /// </summary>
  [DefaultProperty("AsDateTime")]
  public class ValueDateTime : SubClassBase {

    private DateTime m_Value;

    public ValueDateTime() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.AsDateTime = DateTime.MinValue;
    }

    #region Events

    /// <summary>
    /// Raised before a new value is stored; e.ValueOld is the value still held.
    /// </summary>
    public event ValueDateTimeEventHandler Changing;

    /// <summary>
    /// Raised after a new value is stored.
    /// </summary>
    public event ValueDateTimeEventHandler Changed;

    #endregion

    #region AsDateTime

    private bool ShouldSerializeAsDateTime() {
      return this.PropertyShouldSerialize("AsDateTime");
    }

    private void ResetAsDateTime() {
      this.PropertyReset("AsDateTime");
    }

    [Description(""), Category("Solvonex"), RefreshProperties(RefreshProperties.All)]
    public DateTime AsDateTime {
      get { return m_Value; }
      set {
        this.PropertyUpdateDefault("AsDateTime", value);
        if(m_Value != value) {
          ValueDateTimeEventArgs e = new ValueDateTimeEventArgs(m_Value, value);
          if(Changing != null)
            Changing(this, e);
          m_Value = value;
          this.DoPropertyChange(this, "AsDateTime");
          if(Changed != null)
            Changed(this, e);
        }
      }
    }

    #endregion
  }

  /// <summary>
  /// The old and the new value of a ValueDateTime change.
  /// </summary>
  public class ValueDateTimeEventArgs : EventArgs {

    private DateTime m_ValueOld, m_ValueNew;

    public ValueDateTimeEventArgs(DateTime valueOld, DateTime valueNew) {
      m_ValueOld = valueOld;
      m_ValueNew = valueNew;
    }

    public DateTime ValueOld {
      get { return m_ValueOld; }
    }

    public DateTime ValueNew {
      get { return m_ValueNew; }
    }
  }
}
