namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Drawing2D;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// The slider pointer interface.
  /// </summary>
  public interface IPointerSlider : ISubClassBase {
    /// <summary>
    /// The room the pointer takes beside the scale: Width by Height.
    /// </summary>
    SizeF RequiredSize { get; }
    /// <summary>
    /// Draws the track along area and the pointer across it, centred on the y pixel position.
    /// mouseDown gives the pressed look; direction is the side the scale lies on.
    /// </summary>
    void Draw(PaintArgs p, Rectangle area, float position, bool mouseDown, SideDirection direction);
  }

  /// <summary>
  /// The pointer of a slider and a switch slider: a track down the middle of its strip in
  /// TrackColor, and a Bar Width by Height in Color (the control's when unset) that slides along
  /// it, shaded light to dark, with an indicator line across its middle at the exact position. The
  /// line shows the Indicator's active colour while the pointer is held, its inactive colour
  /// otherwise, and the bar is lighter while held.
  /// </summary>
  [Description("")]
  public class PointerSlider : SubClassBase, IPointerSlider {

    private PointerStyleSlider m_Style;
    private PointerTrackStyle m_TrackStyle;
    private Color m_TrackColor;
    private int m_Width, m_Height;
    private Indicator m_Indicator;

    public PointerSlider() {
      this.DoCreate();
    }

    protected override void CreateObjects() {
      m_Indicator = new Indicator();
      AddSubClass(m_Indicator);
    }

    protected override PlugInStandard GetPlugIn() {
      return new PointerSliderEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Pointer";
    }

    SizeF IPointerSlider.RequiredSize {
      get { return new SizeF(Width, Height); }
    }

    /// <summary>
    /// A Bar is the same towards both sides, so direction does not change it.
    /// </summary>
    void IPointerSlider.Draw(PaintArgs p, Rectangle area, float position, bool mouseDown, SideDirection direction) {
      if(!Visible)
        return;
      Graphics G = p.Graphics;
      float Middle = area.Left + area.Width / 2f;

      // The track: SingleLine is one line in TrackColor; Line a groove 3 pixels wide, sunken in
      // the darker shade of TrackColor.
      if(TrackStyle == PointerTrackStyle.SingleLine) {
        G.DrawLine(p.Pen(TrackColor), Middle, area.Top, Middle, area.Bottom);
      }
      else {
        RectangleF Groove = new RectangleF(Middle - 1.5f, area.Top, 3f, area.Height);
        p.FillRectangle(p.Brush(TrackColor), Groove);
        G.DrawRectangle(p.Pen(PaintArgs.Darken2(TrackColor)), Groove.X, Groove.Y, Groove.Width, Groove.Height);
      }

      // The bar, centred on position.
      Color Face = mouseDown ? PaintArgs.Lighten2(Color) : Color;
      RectangleF Bar = new RectangleF(area.Left, position - Height / 2f, Width, Height);
      p.FillRectangle(p.BrushGradient(Bar, PaintArgs.Lighten3(Face), Face, 90, 0, false), Bar);
      G.DrawRectangle(p.Pen(PaintArgs.Darken2(Face)), Bar.X, Bar.Y, Bar.Width, Bar.Height);
      G.DrawLine(p.Pen(Indicator.GetStateColor(mouseDown)), Bar.Left + 1, position, Bar.Right - 1, position);
    }

    private bool ShouldSerializeStyle() { return PropertyShouldSerialize("Style"); }
    private void ResetStyle() { PropertyReset("Style"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public PointerStyleSlider Style {
      get { return m_Style; }
      set { PropertyUpdateDefault("Style", value); if(m_Style != value) { m_Style = value; DoPropertyChange(this, "Style"); } }
    }

    private bool ShouldSerializeWidth() { return PropertyShouldSerialize("Width"); }
    private void ResetWidth() { PropertyReset("Width"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Width {
      get { return m_Width; }
      set { PropertyUpdateDefault("Width", value); if(m_Width != value) { m_Width = value; DoPropertyChange(this, "Width"); } }
    }

    private bool ShouldSerializeHeight() { return PropertyShouldSerialize("Height"); }
    private void ResetHeight() { PropertyReset("Height"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Height {
      get { return m_Height; }
      set { PropertyUpdateDefault("Height", value); if(m_Height != value) { m_Height = value; DoPropertyChange(this, "Height"); } }
    }

    private bool ShouldSerializeTrackStyle() { return PropertyShouldSerialize("TrackStyle"); }
    private void ResetTrackStyle() { PropertyReset("TrackStyle"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public PointerTrackStyle TrackStyle {
      get { return m_TrackStyle; }
      set { PropertyUpdateDefault("TrackStyle", value); if(m_TrackStyle != value) { m_TrackStyle = value; DoPropertyChange(this, "TrackStyle"); } }
    }

    private bool ShouldSerializeTrackColor() { return PropertyShouldSerialize("TrackColor"); }
    private void ResetTrackColor() { PropertyReset("TrackColor"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color TrackColor {
      get { return m_TrackColor; }
      set { PropertyUpdateDefault("TrackColor", value); if(m_TrackColor != value) { m_TrackColor = value; DoPropertyChange(this, "TrackColor"); } }
    }

    private bool ShouldSerializeIndicator() { return ((ISubClassBase)Indicator).ShouldSerialize(); }
    private void ResetIndicator() { ((ISubClassBase)Indicator).ResetToDefault(); }
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public Indicator Indicator {
      get { return m_Indicator; }
    }
  }
}
