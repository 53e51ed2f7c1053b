namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Drawing2D;

  using Solvonex.Types;

  /// <summary>
  /// The rim round an indicator lamp: a band of Thickness pixels in the lamp's shape, shaded from
  /// Color (Empty follows the owner's colour). Bar is flat, Lowered is dark at the top left and
  /// light at the bottom right, Etched is a groove (its outer half Lowered, its inner half the
  /// reverse); None draws nothing.
  /// </summary>
  [DefaultProperty("Style"), Description("Contains the properties that control the bezel.")]
  public class Bezel : SubClassBase {

    private BevelStyle m_Style;
    private int m_Thickness;

    public Bezel() {
      this.DoCreate();
    }

    protected override string GetPlugInTitle() {
      return "Bezel";
    }

    /// <summary>
    /// Draws the band inside rect; shape gives the outline of a rectangle in the lamp's shape.
    /// </summary>
    internal void Draw(PaintArgs p, RectangleF rect, System.Func<RectangleF, GraphicsPath> shape) {
      if(!Visible || Style == BevelStyle.None || Thickness <= 0)
        return;
      Color Dark = PaintArgs.Darken2(Color), Light = PaintArgs.Lighten3(Color);
      if(Style == BevelStyle.Bar)
        Dark = Light = Color;
      if(Style == BevelStyle.Etched) {
        float Half = Thickness / 2f;
        DrawBand(p, rect, Half, Dark, Light, shape);
        rect.Inflate(-Half, -Half);
        DrawBand(p, rect, Thickness - Half, Light, Dark, shape);
      }
      else
        DrawBand(p, rect, Thickness, Dark, Light, shape);
    }

    private static void DrawBand(PaintArgs p, RectangleF rect, float width, Color topLeft, Color bottomRight, System.Func<RectangleF, GraphicsPath> shape) {
      RectangleF Inner = rect;
      Inner.Inflate(-width, -width);
      if(rect.Width <= 0 || rect.Height <= 0)
        return;
      using(GraphicsPath Band = shape(rect)) {
        if(Inner.Width > 0 && Inner.Height > 0)
          using(GraphicsPath Hole = shape(Inner))
            Band.AddPath(Hole, false);
        Band.FillMode = FillMode.Alternate;
        p.Graphics.FillPath(p.BrushGradient(rect, topLeft, bottomRight, 45f, 0f, false), Band);
      }
    }

    private bool ShouldSerializeStyle() { return PropertyShouldSerialize("Style"); }
    private void ResetStyle() { PropertyReset("Style"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public BevelStyle Style {
      get { return m_Style; }
      set { PropertyUpdateDefault("Style", value); if(m_Style != value) { m_Style = value; DoPropertyChange(this, "Style"); } }
    }

    private bool ShouldSerializeThickness() { return PropertyShouldSerialize("Thickness"); }
    private void ResetThickness() { PropertyReset("Thickness"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Thickness {
      get { return m_Thickness; }
      set { PropertyUpdateDefault("Thickness", value); if(m_Thickness != value) { m_Thickness = value; DoPropertyChange(this, "Thickness"); } }
    }
  }
}
