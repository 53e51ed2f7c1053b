namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;

  using Solvonex.Delegates;

  /// <summary>
  /// Holds a double as a control's value. A change raises Changing (the old value still in place),
  /// then stores the value, notifies the owner control and raises Changed. Assigning the value it
  /// already holds raises nothing.
  /// </summary>
  [DefaultProperty("AsDouble")]
  public class ValueDouble : SubClassBase {

    private double m_Value;

    public ValueDouble() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.AsDouble = 0;
    }

    #region Events

    /// <summary>
    /// Raised before a new value is stored; e.ValueOld is the value still held.
    /// </summary>
    public event ValueDoubleEventHandler Changing;

    /// <summary>
    /// Raised after a new value is stored.
    /// </summary>
    public event ValueDoubleEventHandler Changed;

    #endregion

    #region AsDouble

    private bool ShouldSerializeAsDouble() {
      return this.PropertyShouldSerialize("AsDouble");
    }

    private void ResetAsDouble() {
      this.PropertyReset("AsDouble");
    }

    [Description(""), Category("Solvonex"), RefreshProperties(RefreshProperties.All)]
    public double AsDouble {
      get { return m_Value; }
      set {
        this.PropertyUpdateDefault("AsDouble", value);
        if(!m_Value.Equals(value)) {
          ValueDoubleEventArgs e = new ValueDoubleEventArgs(m_Value, value);
          if(Changing != null)
            Changing(this, e);
          m_Value = value;
          this.DoPropertyChange(this, "AsDouble");
          if(Changed != null)
            Changed(this, e);
        }
      }
    }

    #endregion
  }

  /// <summary>
  /// The old and the new value of a ValueDouble change.
  /// </summary>
  public class ValueDoubleEventArgs : EventArgs {

    private double m_ValueOld, m_ValueNew;

    public ValueDoubleEventArgs(double valueOld, double valueNew) {
      m_ValueOld = valueOld;
      m_ValueNew = valueNew;
    }

    public double ValueOld {
      get { return m_ValueOld; }
    }

    public double ValueNew {
      get { return m_ValueNew; }
    }
  }
}
