namespace Solvonex.Classes {

  using System.ComponentModel;

  using Solvonex.Design;

  /// <summary>
  /// Spreads the positions of a rotary switch evenly over AngleSpan degrees starting at AngleMin.
  /// Angles are in degrees, 0 at three o'clock and counter-clockwise positive; the positions follow
  /// each other clockwise from AngleMin, and Reverse puts the first position at the far end.
  /// </summary>
  [Description("")]
  public class ScaleRangeDiscreetAngular : SubClassBase {

    private double m_AngleMin, m_AngleSpan;
    private bool m_Reverse;

    public ScaleRangeDiscreetAngular() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new ScaleRangeDiscreetAngularEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Scale Range";
    }

    /// <summary>
    /// The angle of position index out of count. E.g. AngleMin 180 and AngleSpan 180 give 180, 90
    /// and 0 for three positions; a single position sits at AngleMin.
    /// </summary>
    public double ValueToAngle(int index, int count) {
      double Fraction = (count < 2) ? 0 : (double)index / (count - 1);
      if(Reverse)
        Fraction = 1 - Fraction;
      return AngleMin - Fraction * AngleSpan;
    }

    private bool ShouldSerializeReverse() { return PropertyShouldSerialize("Reverse"); }
    private void ResetReverse() { PropertyReset("Reverse"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool Reverse {
      get { return m_Reverse; }
      set { PropertyUpdateDefault("Reverse", value); if(m_Reverse != value) { m_Reverse = value; DoPropertyChange(this, "Reverse"); } }
    }

    private bool ShouldSerializeAngleMin() { return PropertyShouldSerialize("AngleMin"); }
    private void ResetAngleMin() { PropertyReset("AngleMin"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double AngleMin {
      get { return m_AngleMin; }
      set { PropertyUpdateDefault("AngleMin", value); if(m_AngleMin != value) { m_AngleMin = value; DoPropertyChange(this, "AngleMin"); } }
    }

    private bool ShouldSerializeAngleSpan() { return PropertyShouldSerialize("AngleSpan"); }
    private void ResetAngleSpan() { PropertyReset("AngleSpan"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double AngleSpan {
      get { return m_AngleSpan; }
      set { PropertyUpdateDefault("AngleSpan", value); if(m_AngleSpan != value) { m_AngleSpan = value; DoPropertyChange(this, "AngleSpan"); } }
    }
  }
}
