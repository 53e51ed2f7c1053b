namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;

  using Solvonex.Design;

  /// <summary>
  /// The angular range interface: maps a value to its angle on the scale.
  /// </summary>
  public interface IScaleRangeAngular : ISubClassBase {
    double ValueToAngle(double value);
  }

  /// <summary>
  /// The values Min to Max (Min + Span) laid over AngleSpan degrees starting at AngleMin. Angles are
  /// in degrees, 0 at three o'clock and counter-clockwise positive, and values increase clockwise
  /// from AngleMin; Reverse makes them increase counter-clockwise, so Min sits at the far end.
  /// </summary>
  [Description("")]
  public class ScaleRangeAngular : SubClassBase, IScaleRangeAngular {

    private double m_Min, m_Span, m_AngleMin, m_AngleSpan;
    private bool m_Reverse;

    public ScaleRangeAngular() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new ScaleRangeAngularEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Scale Range";
    }

    /// <summary>
    /// E.g. AngleMin 180 and AngleSpan 180 over 4 to 24 give 180 for 4, 90 for 14 and 0 for 24.
    /// </summary>
    public double ValueToAngle(double value) {
      double Fraction = (Span == 0) ? 0 : (value - Min) / Span;
      if(Reverse)
        Fraction = 1 - Fraction;
      return AngleMin - Fraction * AngleSpan;
    }

    /// <summary>
    /// The inverse of ValueToAngle for any angle: the angle is first turned by whole circles into
    /// the circle centred on the middle of the scale, so a point in the gap past either end maps
    /// beyond the nearer end.
    /// </summary>
    public double AngleToValue(double angle) {
      double Offset = AngleMin - angle;
      double Low = AngleSpan / 2 - 180;
      Offset = Offset - Math.Floor((Offset - Low) / 360) * 360;
      double Fraction = (AngleSpan == 0) ? 0 : Offset / AngleSpan;
      if(Reverse)
        Fraction = 1 - Fraction;
      return Min + Fraction * Span;
    }

    private bool ShouldSerializeMin() { return PropertyShouldSerialize("Min"); }
    private void ResetMin() { PropertyReset("Min"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double Min {
      get { return m_Min; }
      set { PropertyUpdateDefault("Min", value); if(m_Min != value) { m_Min = value; DoPropertyChange(this, "Min"); } }
    }

    private bool ShouldSerializeSpan() { return PropertyShouldSerialize("Span"); }
    private void ResetSpan() { PropertyReset("Span"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double Span {
      get { return m_Span; }
      set { PropertyUpdateDefault("Span", value); if(m_Span != value) { m_Span = value; DoPropertyChange(this, "Span"); } }
    }

    /// <summary>
    /// Min + Span.
    /// </summary>
    [Description("")]
    public double Max {
      get { return m_Min + m_Span; }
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
