/*
 * Draws an Led lamp in either state and exposes its look as designer-serialized sub-object
 * properties. Draw trims p.DrawRectangle, lets the Bezel draw along the outline GetShape gives,
 * shrinks the rectangle by the bezel thickness, fills the face in the colour GetStateColor picks,
 * adds the glare for Reflective and writes Text on top. The Bezel is made once in CreateObjects
 * and has no setter.
 */
namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Drawing2D;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// Draws an Led's lamp in the given state.
  /// </summary>
  public interface IIndicatorLed : ISubClassBase {
    void Draw(PaintArgs p, bool active);
  }

  /// <summary>
  /// The lamp of an Led: a face of shape Style in the state colour inside its Bezel, with the 3-D
  /// look of Style3D (Reflective lays a bright reflection over the upper part of the face) and
  /// Text centred on it in TextColorActive or TextColorInactive.
  /// </summary>
  [DefaultProperty("ColorActive"), Description("Contains the properties that control the appearance for the indicator.")]
  public class IndicatorLed : Indicator, IIndicatorLed {

    private Bezel m_Bezel;
    private string m_Text;
    private ShapeBasic m_Style;
    private IndicatorStyleLED3D m_Style3D;
    private Color m_TextColorActive, m_TextColorInactive;

    /// <summary>
    /// Indicator's constructor skips DoCreate for derived types, so DoCreate runs once, from here.
    /// </summary>
    public IndicatorLed() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new IndicatorLedEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Indicator";
    }

    /// <summary>
    /// Base creation runs first; the Bezel made here is the one that Draw and the read-only Bezel
    /// property use.
    /// </summary>
    protected override void CreateObjects() {
      base.CreateObjects();
      m_Bezel = new Bezel();
      AddSubClass(m_Bezel);
    }

    /// <summary>
    /// The outline of rect in the shape Style: Roundrect has corners of a quarter of the shorter
    /// side.
    /// </summary>
    private GraphicsPath GetShape(RectangleF rect) {
      // Each corner arc sits in a square of side D, half the shorter side, so the corner radius is
      // a quarter of that side: a 40 by 20 rectangle gets D = 10 and corners of radius 5.
      GraphicsPath Path = new GraphicsPath();
      float D = System.Math.Min(rect.Width, rect.Height) / 2f;
      // An empty or inverted rectangle cannot hold the arcs, so a plain rectangle path is returned
      // instead.
      if(D <= 0) {
        Path.AddRectangle(rect);
        return Path;
      }
      Path.AddArc(rect.Left, rect.Top, D, D, 180f, 90f);
      Path.AddArc(rect.Right - D, rect.Top, D, D, 270f, 90f);
      Path.AddArc(rect.Right - D, rect.Bottom - D, D, D, 0f, 90f);
      Path.AddArc(rect.Left, rect.Bottom - D, D, D, 90f, 90f);
      Path.CloseFigure();
      return Path;
    }

    void IIndicatorLed.Draw(PaintArgs p, bool active) {
      if(!Visible)
        return;
      Graphics g = p.Graphics;
      g.SmoothingMode = SmoothingMode.AntiAlias;
      RectangleF R = p.DrawRectangle;
      // One pixel comes off the width and height so the right and bottom edges land on the area's
      // last pixels, not one past them.
      R.Width -= 1;
      R.Height -= 1;
      // GetShape is handed over, so the bezel follows the same outline as the face.
      Bezel.Draw(p, R, GetShape);
      // The face shrinks only when a bezel is really drawn: a 30 by 30 area with Thickness 3
      // leaves a 24 by 24 face.
      if(Bezel.Visible && Bezel.Style != BevelStyle.None && Bezel.Thickness > 0)
        R.Inflate(-Bezel.Thickness, -Bezel.Thickness);
      if(R.Width <= 0 || R.Height <= 0)
        return;

      Color Face = GetStateColor(active);
      using(GraphicsPath Path = GetShape(R))
        g.FillPath(p.Brush(Face), Path);

      if(Style3D == IndicatorStyleLED3D.Reflective) {
        // The glare covers the middle two thirds across and 40 % of the height, starting a twelfth
        // down: for a 24 by 24 face at (3, 3) it is 16 by 9.6 at (7, 5). Its gradient runs top to
        // bottom from a semi-transparent bright tint to fully transparent face colour.
        RectangleF Glare = new RectangleF(R.Left + R.Width / 6f, R.Top + R.Height / 12f, R.Width * 2f / 3f, R.Height * 0.4f);
        // The brush reaches a pixel past the glare, so its tiling never shows at the edge.
        RectangleF Shade = RectangleF.Inflate(Glare, 1f, 1f);
        if(Glare.Width > 0 && Glare.Height > 0)
          using(GraphicsPath Path = GetShape(Glare))
            g.FillPath(p.BrushGradient(Shade, Color.FromArgb(160, PaintArgs.ToBright(Face)), Color.FromArgb(0, Face), 90f, 0f, false), Path);
      }

      // DrawString wraps and clips the text to the face rectangle, centred both ways.
      if(!string.IsNullOrEmpty(Text))
        using(StringFormat Format = new StringFormat()) {
          Format.Alignment = StringAlignment.Center;
          Format.LineAlignment = StringAlignment.Center;
          g.DrawString(Text, Font, p.Brush(active ? TextColorActive : TextColorInactive), R, Format);
        }
    }

    /// <summary>
    /// The Bezel's own ShouldSerialize and ResetToDefault decide for the whole bezel; Content
    /// visibility has the designer write the bezel's properties rather than a new object.
    /// </summary>
    private bool ShouldSerializeBezel() { return ((ISubClassBase)Bezel).ShouldSerialize(); }
    private void ResetBezel() { ((ISubClassBase)Bezel).ResetToDefault(); }
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public Bezel Bezel {
      get { return m_Bezel; }
    }

    private bool ShouldSerializeText() { return PropertyShouldSerialize("Text"); }
    private void ResetText() { PropertyReset("Text"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public string Text {
      get { return m_Text; }
      set { PropertyUpdateDefault("Text", value); if(m_Text != value) { m_Text = value; DoPropertyChange(this, "Text"); } }
    }

    private bool ShouldSerializeStyle() { return PropertyShouldSerialize("Style"); }
    private void ResetStyle() { PropertyReset("Style"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public ShapeBasic Style {
      get { return m_Style; }
      set { PropertyUpdateDefault("Style", value); if(m_Style != value) { m_Style = value; DoPropertyChange(this, "Style"); } }
    }

    private bool ShouldSerializeStyle3D() { return PropertyShouldSerialize("Style3D"); }
    private void ResetStyle3D() { PropertyReset("Style3D"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public IndicatorStyleLED3D Style3D {
      get { return m_Style3D; }
      set { PropertyUpdateDefault("Style3D", value); if(m_Style3D != value) { m_Style3D = value; DoPropertyChange(this, "Style3D"); } }
    }

    private bool ShouldSerializeTextColorActive() { return PropertyShouldSerialize("TextColorActive"); }
    private void ResetTextColorActive() { PropertyReset("TextColorActive"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color TextColorActive {
      get { return m_TextColorActive; }
      set { PropertyUpdateDefault("TextColorActive", value); if(m_TextColorActive != value) { m_TextColorActive = value; DoPropertyChange(this, "TextColorActive"); } }
    }

    private bool ShouldSerializeTextColorInactive() { return PropertyShouldSerialize("TextColorInactive"); }
    private void ResetTextColorInactive() { PropertyReset("TextColorInactive"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color TextColorInactive {
      get { return m_TextColorInactive; }
      set { PropertyUpdateDefault("TextColorInactive", value); if(m_TextColorInactive != value) { m_TextColorInactive = value; DoPropertyChange(this, "TextColorInactive"); } }
    }
  }
}
