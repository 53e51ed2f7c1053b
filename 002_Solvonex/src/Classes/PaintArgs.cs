namespace Solvonex.Classes {

  using System;
  using System.Collections;
  using System.Drawing;
  using System.Drawing.Drawing2D;

  using Solvonex.Types;

  /// <summary>
  /// What a control and its sub-objects draw with: the Graphics, a working rectangle
  /// (DrawRectangle) that they narrow and move while drawing, a current colour, and cached pens and
  /// brushes that callers never dispose.
  /// <para>
  /// Coordinate convention: ControlBase hands DoPaint a Graphics whose origin is the top-left corner
  /// of the inner rectangle (the client area inside the border and SpecialOffset), turned by the
  /// control's Rotation, and a DrawRectangle of (0, 0, inner width, inner height). The mouse
  /// arguments handed to the Internal* mouse handlers, MouseDownY and ControlBase.InnerRectangle
  /// use the same inner coordinates, so geometry stored while painting can be hit-tested directly
  /// against e.X and e.Y.
  /// </para>
  /// <para>
  /// Angles (RotationAngle, DrawGradientArc, and Math2) are in degrees, 0 at three o'clock and
  /// increasing counter-clockwise.
  /// </para>
  /// </summary>
  public class PaintArgs : IDisposable {

    private Graphics m_Graphics;
    private RectangleF m_DrawRectangle, m_StartRectangle;
    private Color m_Color, m_StartColor;
    private Color m_FaceColorFlat;
    private float m_RotationAngle;
    private Hashtable m_Pens = new Hashtable();
    private Hashtable m_Brushes = new Hashtable();

    public PaintArgs(Graphics graphics, RectangleF drawRectangle, Color color) {
      m_Graphics = graphics;
      m_DrawRectangle = drawRectangle;
      m_StartRectangle = drawRectangle;
      m_Color = color;
      m_StartColor = color;
    }

    /// <summary>
    /// Disposes the cached pens and brushes. The Graphics belongs to the caller.
    /// </summary>
    public void Dispose() {
      foreach(Pen P in m_Pens.Values)
        P.Dispose();
      foreach(Brush B in m_Brushes.Values)
        B.Dispose();
      m_Pens.Clear();
      m_Brushes.Clear();
    }

    #region Properties

    public Graphics Graphics {
      get { return m_Graphics; }
    }

    /// <summary>
    /// The working rectangle. Reset and ResetRectangle restore the one given to the constructor.
    /// </summary>
    public RectangleF DrawRectangle {
      get { return m_DrawRectangle; }
      set { m_DrawRectangle = value; }
    }

    public Rectangle DrawRectangleInt {
      get { return Rectangle.Round(m_DrawRectangle); }
    }

    /// <summary>
    /// Setting Left or Top moves the rectangle and keeps its size.
    /// </summary>
    public float Left {
      get { return m_DrawRectangle.Left; }
      set { m_DrawRectangle.X = value; }
    }

    public float Top {
      get { return m_DrawRectangle.Top; }
      set { m_DrawRectangle.Y = value; }
    }

    /// <summary>
    /// Setting Width or Height keeps Left and Top.
    /// </summary>
    public float Width {
      get { return m_DrawRectangle.Width; }
      set { m_DrawRectangle.Width = value; }
    }

    public float Height {
      get { return m_DrawRectangle.Height; }
      set { m_DrawRectangle.Height = value; }
    }

    public float Right {
      get { return m_DrawRectangle.Right; }
    }

    public float Bottom {
      get { return m_DrawRectangle.Bottom; }
    }

    public float CenterX {
      get { return m_DrawRectangle.Left + m_DrawRectangle.Width / 2f; }
    }

    public float CenterY {
      get { return m_DrawRectangle.Top + m_DrawRectangle.Height / 2f; }
    }

    /// <summary>
    /// The centre of DrawRectangle, truncated to whole pixels.
    /// </summary>
    public Point CenterPoint {
      get { return new Point((int)CenterX, (int)CenterY); }
    }

    /// <summary>
    /// The current colour, used by segment sub-objects that draw in the colour the control chose.
    /// </summary>
    public Color Color {
      get { return m_Color; }
      set { m_Color = value; }
    }

    /// <summary>
    /// Scratch colour of a shaded 3-D face.
    /// </summary>
    public Color FaceColorFlat {
      get { return m_FaceColorFlat; }
      set { m_FaceColorFlat = value; }
    }

    /// <summary>
    /// The control's rotation in degrees (counter-clockwise).
    /// </summary>
    public float RotationAngle {
      get { return m_RotationAngle; }
      set { m_RotationAngle = value; }
    }

    #endregion

    #region Rectangle

    /// <summary>
    /// Restores the rectangle and the colour given to the constructor.
    /// </summary>
    public void Reset() {
      m_DrawRectangle = m_StartRectangle;
      m_Color = m_StartColor;
    }

    /// <summary>
    /// Restores only the rectangle.
    /// </summary>
    public void ResetRectangle() {
      m_DrawRectangle = m_StartRectangle;
    }

    public void OffsetX(float dx) {
      m_DrawRectangle.X += dx;
    }

    /// <summary>
    /// Like RectangleF.Inflate: each side moves out by dx or dy, negative values shrink.
    /// </summary>
    public void Inflate(float dx, float dy) {
      m_DrawRectangle.Inflate(dx, dy);
    }

    #endregion

    #region Resources

    public Pen Pen(Color color) {
      Pen P = (Pen)m_Pens[color];
      if(P == null) {
        P = new Pen(color);
        m_Pens[color] = P;
      }
      return P;
    }

    public Brush Brush(Color color) {
      Brush B = (Brush)m_Brushes[color];
      if(B == null) {
        B = new SolidBrush(color);
        m_Brushes[color] = B;
      }
      return B;
    }

    /// <summary>
    /// A linear gradient across rect from color1 to color2 at the given angle. A focus above 0
    /// shapes it as a bell that peaks at that fraction of the way (0.25 puts the bright band a
    /// quarter across, as on a lit tube). The brush is disposed with these arguments.
    /// </summary>
    public Brush BrushGradient(RectangleF rect, Color color1, Color color2, float angle, float focus, bool isAngleScaleable) {
      if(rect.Width <= 0 || rect.Height <= 0)
        return Brush(color1);
      LinearGradientBrush B = new LinearGradientBrush(rect, color1, color2, angle, isAngleScaleable);
      if(focus > 0f)
        B.SetSigmaBellShape(focus);
      m_Brushes[new object()] = B;
      return B;
    }

    /// <summary>
    /// The size of a sample text ("Ag") in that font.
    /// </summary>
    public SizeF TextSize(Font font) {
      return m_Graphics.MeasureString("Ag", font);
    }

    #endregion

    #region Drawing

    /// <summary>
    /// A simple border just inside DrawRectangle, shaded from backColor: Normal is a one-pixel
    /// shaded frame (dark at the top and left, light at the bottom and right), RectangleStd a plain
    /// dark rectangle two pixels wide.
    /// </summary>
    public void DrawBorder(BorderStyleSimple style, Color backColor) {
      Rectangle R = DrawRectangleInt;
      int Right = R.Right - 1, Bottom = R.Bottom - 1;
      if(Right < R.Left || Bottom < R.Top)
        return;
      SmoothingMode Mode = m_Graphics.SmoothingMode;
      m_Graphics.SmoothingMode = SmoothingMode.None;
      if(style == BorderStyleSimple.Normal) {
        Pen Dark = Pen(Darken2(backColor)), Light = Pen(Lighten3(backColor));
        m_Graphics.DrawLine(Dark, R.Left, R.Top, Right, R.Top);
        m_Graphics.DrawLine(Dark, R.Left, R.Top, R.Left, Bottom);
        m_Graphics.DrawLine(Light, R.Left, Bottom, Right, Bottom);
        m_Graphics.DrawLine(Light, Right, R.Top, Right, Bottom);
      }
      else {
        m_Graphics.DrawRectangle(Pen(Darken2(backColor)), R.Left, R.Top, Right - R.Left, Bottom - R.Top);
        if(Right - R.Left >= 2 && Bottom - R.Top >= 2)
          m_Graphics.DrawRectangle(Pen(Darken2(backColor)), R.Left + 1, R.Top + 1, Right - R.Left - 2, Bottom - R.Top - 2);
      }
      m_Graphics.SmoothingMode = Mode;
    }

    /// <summary>
    /// The focus cue: a dotted rectangle just inside DrawRectangle, in a colour that contrasts
    /// with the background.
    /// </summary>
    public void DrawFocusRectangle(Color backColor) {
      Rectangle R = DrawRectangleInt;
      R.Width -= 1;
      R.Height -= 1;
      if(R.Width < 0 || R.Height < 0)
        return;
      using(Pen P = new Pen(Contrast(backColor))) {
        P.DashStyle = DashStyle.Dot;
        m_Graphics.DrawRectangle(P, R);
      }
    }

    /// <summary>
    /// A band of the given width from radius outward, between two angles (degrees, counter-
    /// clockwise from three o'clock), shaded from a darker edge to the colour in the middle.
    /// </summary>
    public void DrawGradientArc(Color color, float startAngle, float endAngle, Point center, int radius, int width) {
      if(width <= 0 || startAngle == endAngle)
        return;
      float R = radius + width / 2f;
      RectangleF Rect = new RectangleF(center.X - R, center.Y - R, R * 2f, R * 2f);
      if(Rect.Width <= 0)
        return;
      using(Pen P = new Pen(color, width)) {
        m_Graphics.DrawArc(P, Rect, -startAngle, -(endAngle - startAngle));
      }
      if(width > 2) {
        using(Pen P = new Pen(Darken1(color), 1f)) {
          RectangleF Inner = new RectangleF(center.X - radius, center.Y - radius, radius * 2f, radius * 2f);
          RectangleF Outer = new RectangleF(center.X - radius - width, center.Y - radius - width, (radius + width) * 2f, (radius + width) * 2f);
          if(Inner.Width > 0)
            m_Graphics.DrawArc(P, Inner, -startAngle, -(endAngle - startAngle));
          m_Graphics.DrawArc(P, Outer, -startAngle, -(endAngle - startAngle));
        }
      }
    }

    public void FillCircle(Point center, float radius, Color color) {
      if(radius <= 0)
        return;
      m_Graphics.FillEllipse(Brush(color), center.X - radius, center.Y - radius, radius * 2f, radius * 2f);
    }

    public void FillRectangle(Brush brush, RectangleF rect) {
      m_Graphics.FillRectangle(brush, rect);
    }

    #endregion

    #region Colours

    private static Color Scale(Color color, double factor) {
      return Color.FromArgb(color.A, Clamp(color.R * factor), Clamp(color.G * factor), Clamp(color.B * factor));
    }

    private static Color Blend(Color color, Color target, double amount) {
      return Color.FromArgb(color.A,
        Clamp(color.R + (target.R - color.R) * amount),
        Clamp(color.G + (target.G - color.G) * amount),
        Clamp(color.B + (target.B - color.B) * amount));
    }

    private static int Clamp(double value) {
      if(value < 0)
        return 0;
      if(value > 255)
        return 255;
      return (int)Math.Round(value);
    }

    private static Color Contrast(Color color) {
      if(color.GetBrightness() > 0.5f)
        return Color.Black;
      return Color.White;
    }

    /// <summary>
    /// One shade darker (80 %).
    /// </summary>
    public static Color Darken1(Color color) {
      return Scale(color, 0.8);
    }

    /// <summary>
    /// Two shades darker (60 %).
    /// </summary>
    public static Color Darken2(Color color) {
      return Scale(color, 0.6);
    }

    /// <summary>
    /// Two shades lighter (40 % of the way to white).
    /// </summary>
    public static Color Lighten2(Color color) {
      return Blend(color, Color.White, 0.4);
    }

    /// <summary>
    /// Three shades lighter (60 % of the way to white).
    /// </summary>
    public static Color Lighten3(Color color) {
      return Blend(color, Color.White, 0.6);
    }

    /// <summary>
    /// The bright highlight of a colour (70 % of the way to white).
    /// </summary>
    public static Color ToBright(Color color) {
      return Blend(color, Color.White, 0.7);
    }

    /// <summary>
    /// The unlit look of a lamp or segment colour: the same hue at a quarter of its brightness.
    /// </summary>
    public static Color ToOffColor(Color color) {
      return Scale(color, 0.25);
    }

    #endregion
  }
}
