namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;

  using Solvonex.Delegates;

  /// <summary>
  /// Holds a whole number (long) as a control's value. A change raises Changing (the old value still in place),
  /// then stores the value, notifies the owner control and raises Changed. Assigning the value it
  /// already holds raises nothing.
  /// </summary>
  [DefaultProperty("AsLong")]
  public class ValueLong : SubClassBase {

    private long m_Value;

    public ValueLong() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.AsLong = 0;
    }

    #region Events

    /// <summary>
    /// Raised before a new value is stored; e.ValueOld is the value still held.
    /// </summary>
    public event ValueLongEventHandler Changing;

    /// <summary>
    /// Raised after a new value is stored.
    /// </summary>
    public event ValueLongEventHandler Changed;

    #endregion

    #region AsLong

    private bool ShouldSerializeAsLong() {
      return this.PropertyShouldSerialize("AsLong");
    }

    private void ResetAsLong() {
      this.PropertyReset("AsLong");
    }

    [Description(""), Category("Solvonex"), RefreshProperties(RefreshProperties.All)]
    public long AsLong {
      get { return m_Value; }
      set {
        this.PropertyUpdateDefault("AsLong", value);
        if(m_Value != value) {
          ValueLongEventArgs e = new ValueLongEventArgs(m_Value, value);
          if(Changing != null)
            Changing(this, e);
          m_Value = value;
          this.DoPropertyChange(this, "AsLong");
          if(Changed != null)
            Changed(this, e);
        }
      }
    }

    #endregion
  }

  /// <summary>
  /// The old and the new value of a ValueLong change.
  /// </summary>
  public class ValueLongEventArgs : EventArgs {

    private long m_ValueOld, m_ValueNew;

    public ValueLongEventArgs(long valueOld, long valueNew) {
      m_ValueOld = valueOld;
      m_ValueNew = valueNew;
    }

    public long ValueOld {
      get { return m_ValueOld; }
    }

    public long ValueNew {
      get { return m_ValueNew; }
    }
  }
}
