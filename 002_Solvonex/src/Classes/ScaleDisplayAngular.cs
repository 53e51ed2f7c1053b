namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// A scale round CenterPoint over the angles of its Range. The band of the major ticks starts
  /// Margin pixels outside Radius and is TickMajor.Length wide (the colour sections of a gauge
  /// fill the same band); the inner and outer lines are its edges, and the labels lie outside it.
  /// </summary>
  [Description("")]
  public class ScaleDisplayAngular : ScaleDisplayBase, IScaleDisplayAngular {

    private Point m_CenterPoint;
    private int m_Radius;
    private float m_HubRadius;
    private ScaleRangeAngular m_Range;
    private System.Drawing.Size m_RequiredSize;
    private StringAlignmentAngular m_TextAlignment;

    public ScaleDisplayAngular() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new ScaleDisplayAngularEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Scale Display";
    }

    #region IScaleDisplayAngular

    Point IScaleDisplayAngular.CenterPoint {
      get { return m_CenterPoint; }
      set { m_CenterPoint = value; }
    }

    int IScaleDisplayAngular.Radius {
      get { return m_Radius; }
      set { m_Radius = value; }
    }

    float IScaleDisplayAngular.HubRadius {
      get { return m_HubRadius; }
      set { m_HubRadius = value; }
    }

    ScaleRangeAngular IScaleDisplayAngular.Range {
      get { return m_Range; }
      set { m_Range = value; }
    }

    System.Drawing.Size IScaleDisplayAngular.RequiredSize {
      get { return m_RequiredSize; }
    }

    #endregion

    protected override double RangeMin {
      get { return m_Range.Min; }
    }

    protected override double RangeMax {
      get { return m_Range.Max; }
    }

    protected override float TextExtent(SizeF size) {
      return Math.Max(size.Width, size.Height);
    }

    private float BandRadius {
      get { return m_Radius + Margin; }
    }

    /// <summary>
    /// Lays the ticks out and stores RequiredSize: twice the farthest reach of hub, ticks and
    /// labels from the centre in each direction, plus one pixel.
    /// </summary>
    public override void Generate(PaintArgs p) {
      float Outer = BandRadius + TickMajor.Length;
      double Units = Math.Abs(m_Range.Span);
      double PixelsPerUnit = (Units == 0) ? 0 : (Outer + TickMajor.TextMargin) * Math.Abs(m_Range.AngleSpan) * Math.PI / 180 / Units;
      GenerateTicks(p.Graphics, Math.Min(m_Range.Min, m_Range.Max), Math.Max(m_Range.Min, m_Range.Max), PixelsPerUnit);

      float ReachX = m_HubRadius, ReachY = m_HubRadius;
      foreach(ScaleTickItem T in m_Ticks) {
        double Angle = m_Range.ValueToAngle(T.Value);
        PointF End = Math2.ToRotatedPoint(Angle, Outer, m_CenterPoint);
        ReachX = Math.Max(ReachX, Math.Abs(End.X - m_CenterPoint.X));
        ReachY = Math.Max(ReachY, Math.Abs(End.Y - m_CenterPoint.Y));
        if(T.Text == null)
          continue;
        PlaceText(T, Angle, Outer + ((ScaleTickMajor)T.Tick).TextMargin);
        double Turn = T.TextRotation * Math.PI / 180;
        float HalfX = (float)(Math.Abs(Math.Cos(Turn)) * T.TextSize.Width + Math.Abs(Math.Sin(Turn)) * T.TextSize.Height) / 2;
        float HalfY = (float)(Math.Abs(Math.Sin(Turn)) * T.TextSize.Width + Math.Abs(Math.Cos(Turn)) * T.TextSize.Height) / 2;
        ReachX = Math.Max(ReachX, Math.Abs(T.TextCenter.X - m_CenterPoint.X) + HalfX);
        ReachY = Math.Max(ReachY, Math.Abs(T.TextCenter.Y - m_CenterPoint.Y) + HalfY);
      }
      m_RequiredSize = new System.Drawing.Size((int)Math.Ceiling(ReachX * 2) + 1, (int)Math.Ceiling(ReachY * 2) + 1);
    }

    /// <summary>
    /// Centre and turn (degrees, clockwise on the screen) of a label whose nearest edge is at
    /// radius. Center keeps the text upright and centred beyond the tick, RightUp and RightDown keep
    /// it upright to the right of that point and above or below it, Radial runs it along the radius
    /// and Spiral and TextOrientation along the arc; turned text is flipped where it would read
    /// upside down.
    /// </summary>
    private void PlaceText(ScaleTickItem T, double angle, float radius) {
      double Radians = angle * Math.PI / 180;
      float Cos = (float)Math.Cos(Radians), Sin = (float)Math.Sin(Radians);
      float W = T.TextSize.Width, H = T.TextSize.Height;
      T.TextRotation = 0;
      switch(TextAlignment) {
        case StringAlignmentAngular.Radial:
          T.TextCenter = Math2.ToRotatedPoint(angle, radius + W / 2, m_CenterPoint);
          T.TextRotation = (float)-angle + (Cos < 0 ? 180 : 0);
          break;
        case StringAlignmentAngular.Spiral:
        case StringAlignmentAngular.TextOrientation:
          T.TextCenter = Math2.ToRotatedPoint(angle, radius + H / 2, m_CenterPoint);
          T.TextRotation = 90 - (float)angle + (Sin < 0 ? 180 : 0);
          break;
        case StringAlignmentAngular.RightUp:
        case StringAlignmentAngular.RightDown:
          PointF Point = Math2.ToRotatedPoint(angle, radius, m_CenterPoint);
          T.TextCenter = new PointF(Point.X + W / 2, Point.Y + (TextAlignment == StringAlignmentAngular.RightUp ? -H / 2 : H / 2));
          break;
        default:
          T.TextCenter = Math2.ToRotatedPoint(angle, radius + Math.Abs(Cos) * W / 2 + Math.Abs(Sin) * H / 2, m_CenterPoint);
          break;
      }
    }

    /// <summary>
    /// Draws the inner and outer lines, the ticks and the labels of the last Generate.
    /// </summary>
    public override void Draw(PaintArgs p) {
      if(!Visible)
        return;
      Graphics G = p.Graphics;
      float Band = BandRadius, Width = TickMajor.Length;
      float Start = (float)m_Range.ValueToAngle(m_Range.Min), Stop = (float)m_Range.ValueToAngle(m_Range.Max);
      using(Pen P = new Pen(TickMajor.Color, TickMajor.Thickness)) {
        if(LineInnerVisible && Band > 0)
          G.DrawArc(P, m_CenterPoint.X - Band, m_CenterPoint.Y - Band, Band * 2, Band * 2, -Start, Start - Stop);
        if(LineOuterVisible && Band + Width > 0)
          G.DrawArc(P, m_CenterPoint.X - Band - Width, m_CenterPoint.Y - Band - Width, (Band + Width) * 2, (Band + Width) * 2, -Start, Start - Stop);
      }
      foreach(ScaleTickItem T in m_Ticks) {
        double Angle = m_Range.ValueToAngle(T.Value);
        float Length = T.Tick.Length;
        float From = Band + ((T.Tick.Alignment == AlignmentStyle.Center) ? (Width - Length) / 2 : 0);
        using(Pen P = new Pen(T.Tick.Color, T.Tick.Thickness))
          G.DrawLine(P, Math2.ToRotatedPoint(Angle, From, m_CenterPoint), Math2.ToRotatedPoint(Angle, From + Length, m_CenterPoint));
        if(T.Text == null)
          continue;
        System.Drawing.Drawing2D.GraphicsState State = G.Save();
        G.TranslateTransform(T.TextCenter.X, T.TextCenter.Y);
        G.RotateTransform(T.TextRotation);
        G.DrawString(T.Text, T.Tick.Font, p.Brush(((ScaleTickMajor)T.Tick).ForeColor), -T.TextSize.Width / 2, -T.TextSize.Height / 2);
        G.Restore(State);
      }
    }

    private bool ShouldSerializeTextAlignment() { return PropertyShouldSerialize("TextAlignment"); }
    private void ResetTextAlignment() { PropertyReset("TextAlignment"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public StringAlignmentAngular TextAlignment {
      get { return m_TextAlignment; }
      set { PropertyUpdateDefault("TextAlignment", value); if(m_TextAlignment != value) { m_TextAlignment = value; DoPropertyChange(this, "TextAlignment"); } }
    }
  }
}
