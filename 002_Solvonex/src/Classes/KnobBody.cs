/*
 * Draws the round body of a knob in one of two shaded styles and reports the radius left inside
 * its edge, both through IKnobBody. The owning knob calls Draw with a PaintArgs, the center point
 * and the mouse-down state, and Draw picks DrawRaised or DrawRaisedEdge from Style. Radius,
 * EdgeWidth and Style report changes through DoPropertyChange and are edited through
 * KnobBodyEditorPlugIn.
 */
namespace Solvonex.Classes {
  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Drawing2D;
  using Solvonex.Types;
  using Solvonex.Design;

  [DefaultProperty("Color"),
  Description("")]
  public sealed class KnobBody : SubClassBase, IKnobBody {

    private int m_Radius, m_EdgeWidth;
    private KnobBodyStyle m_Style;

    int IKnobBody.RadiusEdge {
      get { return this.RadiusEdge; }
    }

    void IKnobBody.Draw(PaintArgs p, Point centerPoint, bool mouseDown) {
      this.Draw(p, centerPoint, mouseDown);
    }

    public KnobBody() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new KnobBodyEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Knob Body";
    }

    protected override void CreateObjects() {
      base.CreateObjects();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
    }

    #region Color

    private bool ShouldSerializeColor() {
      return this.PropertyShouldSerialize("Color");
    }

    private void ResetColor() {
      this.PropertyReset("Color");
    }

    [Description(""),
    RefreshProperties(RefreshProperties.All)]
    public new Color Color {
      get { return base.Color; }
      set { base.Color = value; }
    }

    #endregion

    #region Radius

    private bool ShouldSerializeRadius() {
      return this.PropertyShouldSerialize("Radius");
    }

    private void ResetRadius() {
      this.PropertyReset("Radius");
    }

    [Description(""),
    RefreshProperties(RefreshProperties.All)]
    public int Radius {
      get { return m_Radius; }
      set {
        this.PropertyUpdateDefault("Radius", value);
        if(Radius != value) {
          m_Radius = value; this.DoPropertyChange(this, "Radius");
        }
      }
    }

    #endregion

    #region EdgeWidth

    private bool ShouldSerializeEdgeWidth() {
      return this.PropertyShouldSerialize("EdgeWidth");
    }

    private void ResetEdgeWidth() {
      this.PropertyReset("EdgeWidth");
    }

    [Description(""),
    RefreshProperties(RefreshProperties.All)]
    public int EdgeWidth {
      get { return m_EdgeWidth; }
      set {
        this.PropertyUpdateDefault("EdgeWidth", value);
        if(EdgeWidth != value) {
          m_EdgeWidth = value;
          this.DoPropertyChange(this, "EdgeWidth");
        }
      }
    }

    #endregion

    #region Style

    private bool ShouldSerializeStyle() {
      return this.PropertyShouldSerialize("Style");
    }

    private void ResetStyle() {
      this.PropertyReset("Style");
    }

    [Description(""),
    RefreshProperties(RefreshProperties.All)]
    public KnobBodyStyle Style {
      get { return m_Style; }
      set {
        this.PropertyUpdateDefault("Style", value);
        if(Style != value) {
          m_Style = value; this.DoPropertyChange(this, "Style");
        }
      }
    }

    #endregion

    #region RadiusEdge

    /// <summary>
    /// Raised gives Radius, RaisedEdge gives Radius minus EdgeWidth, and any other style falls back
    /// to Radius; Radius 20 with EdgeWidth 3 under RaisedEdge yields 17.
    /// </summary>
    private int RadiusEdge {
      get {
        if(Style == KnobBodyStyle.Raised)
          return this.Radius;
        if(Style == KnobBodyStyle.RaisedEdge)
          return this.Radius - EdgeWidth;
        return this.Radius;
      }
    }

    #endregion

    #region Draw Methods

    private void DrawRaised(PaintArgs p, Point centerPoint, bool mouseDown) {
      // The darkened color is written into the shared PaintArgs, so code that uses p after Draw
      // sees it; a pressed knob is lightened from that darker shade.
      p.FaceColorFlat = PaintArgs.Darken1(Color);
      if(mouseDown)
        p.FaceColorFlat = PaintArgs.Lighten2(p.FaceColorFlat);

      // Bounding square of the circle: center (50, 50) with Radius 20 gives (30, 30, 40, 40).
      RectangleF R = new RectangleF(centerPoint.X - Radius, centerPoint.Y - Radius, Radius * 2, Radius * 2);

      p.Graphics.DrawEllipse(p.Pen(p.FaceColorFlat), R);

      {
        GraphicsPath PArea = new GraphicsPath();
        PArea.AddEllipse(R);

        System.Drawing.Drawing2D.PathGradientBrush PGBrush = new System.Drawing.Drawing2D.PathGradientBrush(PArea);
        PGBrush.CenterColor = Color.White;
        PGBrush.SurroundColors = new Color[] { p.FaceColorFlat };

        // The angle moves opposite to p.RotationAngle; Math2.ToRotatedPoint places the white
        // gradient center at that angle, 0.67 radius out, which is 13.4 pixels for Radius 20.
        float RotationAngle = 225 - p.RotationAngle;

        PGBrush.CenterPoint = Math2.ToRotatedPoint(RotationAngle, Radius*0.67f, centerPoint);
        p.Graphics.FillPath(PGBrush, PArea);

        PGBrush.Dispose();
        PArea.Dispose();
      }
    }

    private void DrawRaisedEdge(PaintArgs p, Point centerPoint, bool mouseDown) {
      p.FaceColorFlat = PaintArgs.Darken1(Color);
      if(mouseDown)
        p.FaceColorFlat = PaintArgs.Lighten2(p.FaceColorFlat);

      RectangleF R = new RectangleF(centerPoint.X - Radius, centerPoint.Y - Radius, Radius * 2, Radius * 2);

      GraphicsPath PArea = new GraphicsPath();
      PArea.AddEllipse(R);

      System.Drawing.Drawing2D.PathGradientBrush PGBrush = new System.Drawing.Drawing2D.PathGradientBrush(PArea);
      PGBrush.CenterColor = Color.White;
      PGBrush.SurroundColors = new Color[] { p.FaceColorFlat };

      float RotationAngle = 225 - p.RotationAngle;

      // Same gradient fill as DrawRaised, but with no outline and with the gradient center placed
      // 1.414 radii along the angle.
      PGBrush.CenterPoint = Math2.ToRotatedPoint(RotationAngle, Radius*1.414, centerPoint);
      p.Graphics.FillPath(PGBrush, PArea);

      PGBrush.Dispose();
      PArea.Dispose();

      // A flat Color disc of radius Radius minus EdgeWidth covers the middle, leaving only a
      // gradient ring EdgeWidth wide; Radius 20 with EdgeWidth 3 gives the square (cx-17, cy-17,
      // 34, 34).
      int SmallRadius = Radius - EdgeWidth;
      R = new RectangleF(centerPoint.X - SmallRadius, centerPoint.Y - SmallRadius, SmallRadius * 2, SmallRadius * 2);

      p.Graphics.FillEllipse(p.Brush(Color), R);
    }

    /// <summary>
    /// Styles other than Raised and RaisedEdge draw nothing.
    /// </summary>
    private void Draw(PaintArgs p, Point centerPoint, bool mouseDown) {
      if(Style == KnobBodyStyle.Raised)
        this.DrawRaised(p, centerPoint, mouseDown);
      else if(Style == KnobBodyStyle.RaisedEdge)
        this.DrawRaisedEdge(p, centerPoint, mouseDown);
    }

    #endregion
  }
}
