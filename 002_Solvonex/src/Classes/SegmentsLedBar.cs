namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// The size a LedBar's segments need, and the drawing of one segment.
  /// </summary>
  public interface ISegmentsLedBar : ISubClassBase {
    Size RequiredSize { get; }
    void Draw(PaintArgs p, bool active, RectangleF rect);
  }

  /// <summary>
  /// The segments of a LedBar: CountDesired bars of Thickness pixels, Separation pixels apart and
  /// Width pixels wide, in Color (a colour section's colour when one holds the segment). Unlit
  /// segments show their off colour when ShowOffSegments is set.
  /// </summary>
  [DefaultProperty("CountDesired"), Description("Contains the properties that control the segments.")]
  public class SegmentsLedBar : SubClassBase, ISegmentsLedBar {

    private int m_CountDesired, m_Separation, m_Thickness, m_Width;
    private bool m_ShowOffSegments;
    private SegmentsLedStyle m_Style;

    public SegmentsLedBar() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new SegmentsLedBarEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Segments";
    }

    /// <summary>
    /// Width by n thicknesses and n-1 gaps (the inverse of LedBar.ManualSizeFixup).
    /// </summary>
    Size ISegmentsLedBar.RequiredSize {
      get { return new Size(Width, CountDesired * Thickness + (CountDesired - 1) * Separation); }
    }

    /// <summary>
    /// Fills rect in p.Color when active, otherwise in its off colour if ShowOffSegments.
    /// </summary>
    void ISegmentsLedBar.Draw(PaintArgs p, bool active, RectangleF rect) {
      if(active)
        p.FillRectangle(p.Brush(p.Color), rect);
      else if(ShowOffSegments)
        p.FillRectangle(p.Brush(PaintArgs.ToOffColor(p.Color)), rect);
    }

    private bool ShouldSerializeCountDesired() { return PropertyShouldSerialize("CountDesired"); }
    private void ResetCountDesired() { PropertyReset("CountDesired"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int CountDesired {
      get { return m_CountDesired; }
      set { PropertyUpdateDefault("CountDesired", value); if(m_CountDesired != value) { m_CountDesired = value; DoPropertyChange(this, "CountDesired"); } }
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
