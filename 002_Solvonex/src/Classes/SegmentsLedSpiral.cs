namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Drawing2D;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// Draws one segment of a LedSpiral.
  /// </summary>
  public interface ISegmentsLedSpiral : ISubClassBase {
    void Draw(PaintArgs p, bool active, float angleStart, float angleEnd, int innerRadius);
  }

  /// <summary>
  /// The segments of a LedSpiral: a ring Width pixels wide cut into segments Thickness pixels long
  /// (along the inner circle), Separation pixels apart, in Color (a colour section's colour when
  /// one holds the segment). Unlit segments show their off colour when ShowOffSegments is set.
  /// </summary>
  [DefaultProperty("Width"), Description("Contains the properties that control the segments.")]
  public class SegmentsLedSpiral : SubClassBase, ISegmentsLedSpiral {

    private int m_Separation, m_Thickness, m_Width;
    private bool m_ShowOffSegments;
    private SegmentsLedStyle m_Style;

    public SegmentsLedSpiral() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new SegmentsLedSpiralEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Segments";
    }

    /// <summary>
    /// Fills the part of the ring from innerRadius to innerRadius + Width round p's centre between
    /// the two angles (degrees, counter-clockwise from three o'clock) in p.Color when active,
    /// otherwise in its off colour if ShowOffSegments.
    /// </summary>
    void ISegmentsLedSpiral.Draw(PaintArgs p, bool active, float angleStart, float angleEnd, int innerRadius) {
      if(!active && !ShowOffSegments)
        return;
      float Outer = innerRadius + Width;
      if(innerRadius < 0 || Outer <= 0)
        return;
      PointF C = new PointF(p.CenterX, p.CenterY);
      using(GraphicsPath Path = new GraphicsPath()) {
        Path.AddArc(C.X - Outer, C.Y - Outer, 2 * Outer, 2 * Outer, -angleStart, angleStart - angleEnd);
        if(innerRadius > 0)
          Path.AddArc(C.X - innerRadius, C.Y - innerRadius, 2 * innerRadius, 2 * innerRadius, -angleEnd, angleEnd - angleStart);
        else
          Path.AddLine(C, C);
        Path.CloseFigure();
        p.Graphics.FillPath(p.Brush(active ? p.Color : PaintArgs.ToOffColor(p.Color)), Path);
      }
    }

    private bool ShouldSerializeSeparation() { return PropertyShouldSerialize("Separation"); }
    private void ResetSeparation() { PropertyReset("Separation"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Separation {
      get { return m_Separation; }
      set { PropertyUpdateDefault("Separation", value); if(m_Separation != value) { m_Separation = value; DoPropertyChange(this, "Separation"); } }
    }

    private bool ShouldSerializeThickness() { return PropertyShouldSerialize("Thickness"); }
    private void ResetThickness() { PropertyReset("Thickness"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Thickness {
      get { return m_Thickness; }
      set { PropertyUpdateDefault("Thickness", value); if(m_Thickness != value) { m_Thickness = value; DoPropertyChange(this, "Thickness"); } }
    }

    private bool ShouldSerializeWidth() { return PropertyShouldSerialize("Width"); }
    private void ResetWidth() { PropertyReset("Width"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Width {
      get { return m_Width; }
      set { PropertyUpdateDefault("Width", value); if(m_Width != value) { m_Width = value; DoPropertyChange(this, "Width"); } }
    }

    private bool ShouldSerializeShowOffSegments() { return PropertyShouldSerialize("ShowOffSegments"); }
    private void ResetShowOffSegments() { PropertyReset("ShowOffSegments"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool ShowOffSegments {
      get { return m_ShowOffSegments; }
      set { PropertyUpdateDefault("ShowOffSegments", value); if(m_ShowOffSegments != value) { m_ShowOffSegments = value; DoPropertyChange(this, "ShowOffSegments"); } }
    }

    private bool ShouldSerializeStyle() { return PropertyShouldSerialize("Style"); }
    private void ResetStyle() { PropertyReset("Style"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public SegmentsLedStyle Style {
      get { return m_Style; }
      set { PropertyUpdateDefault("Style", value); if(m_Style != value) { m_Style = value; DoPropertyChange(this, "Style"); } }
    }
  }
}
