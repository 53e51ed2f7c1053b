namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// The glyph of a seven-segment cell: segments a (top), b (upper right), c (lower right),
  /// d (bottom), e (lower left), f (upper left) and g (middle). Lit segments take the colour the
  /// control puts in p.Color (ColorOn when that is empty); unlit ones take ColorOff, or the off
  /// colour of ColorOn when ColorOffAuto is set, and are drawn only when ShowOffSegments is set.
  /// </summary>
  [DefaultProperty("ColorOn"), Description("Contains the properties that control the seven segment characters.")]
  public class Segment7 : SubClassBase, ISegment7 {

    private const int SegA = 1, SegB = 2, SegC = 4, SegD = 8, SegE = 16, SegF = 32, SegG = 64;

    private Color m_ColorOn, m_ColorOff;
    private bool m_ColorOffAuto, m_ShowOffSegments;
    private int m_Size, m_Separation;

    public Segment7() {
      this.DoCreate();
    }

    System.Drawing.Size ISegment7.GetRequiredSize(Segment7Character character) {
      return this.GetRequiredSize(character);
    }

    void ISegment7.Draw(PaintArgs p, Segment7Character character) {
      this.Draw(p, character);
    }

    protected override PlugInStandard GetPlugIn() {
      return new Segment7EditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Segment";
    }

    #region ColorOn

    private bool ShouldSerializeColorOn() {
      return this.PropertyShouldSerialize("ColorOn");
    }

    private void ResetColorOn() {
      this.PropertyReset("ColorOn");
    }

    [Description("Specifies the color of lit segments."), RefreshProperties(RefreshProperties.All)]
    public Color ColorOn {
      get { return m_ColorOn; }
      set {
        this.PropertyUpdateDefault("ColorOn", value);
        if(ColorOn != value) {
          m_ColorOn = value;
          this.DoPropertyChange(this, "ColorOn");
        }
      }
    }

    #endregion

    #region ColorOff

    private bool ShouldSerializeColorOff() {
      return this.PropertyShouldSerialize("ColorOff");
    }

    private void ResetColorOff() {
      this.PropertyReset("ColorOff");
    }

    [Description("Specifies the color of unlit segments when ColorOffAuto is off."), RefreshProperties(RefreshProperties.All)]
    public Color ColorOff {
      get { return m_ColorOff; }
      set {
        this.PropertyUpdateDefault("ColorOff", value);
        if(ColorOff != value) {
          m_ColorOff = value;
          this.DoPropertyChange(this, "ColorOff");
        }
      }
    }

    #endregion

    #region ColorOffAuto

    private bool ShouldSerializeColorOffAuto() {
      return this.PropertyShouldSerialize("ColorOffAuto");
    }

    private void ResetColorOffAuto() {
      this.PropertyReset("ColorOffAuto");
    }

    [Description("Specifies if the color of unlit segments is derived from ColorOn."), RefreshProperties(RefreshProperties.All)]
    public bool ColorOffAuto {
      get { return m_ColorOffAuto; }
      set {
        this.PropertyUpdateDefault("ColorOffAuto", value);
        if(ColorOffAuto != value) {
          m_ColorOffAuto = value;
          this.DoPropertyChange(this, "ColorOffAuto");
        }
      }
    }

    #endregion

    #region ShowOffSegments

    private bool ShouldSerializeShowOffSegments() {
      return this.PropertyShouldSerialize("ShowOffSegments");
    }

    private void ResetShowOffSegments() {
      this.PropertyReset("ShowOffSegments");
    }

    [Description("Specifies if unlit segments are drawn."), RefreshProperties(RefreshProperties.All)]
    public bool ShowOffSegments {
      get { return m_ShowOffSegments; }
      set {
        this.PropertyUpdateDefault("ShowOffSegments", value);
        if(ShowOffSegments != value) {
          m_ShowOffSegments = value;
          this.DoPropertyChange(this, "ShowOffSegments");
        }
      }
    }

    #endregion

    #region Size

    private bool ShouldSerializeSize() {
      return this.PropertyShouldSerialize("Size");
    }

    private void ResetSize() {
      this.PropertyReset("Size");
    }

    [Description("Specifies the natural size of a character, used by auto size."), RefreshProperties(RefreshProperties.All)]
    public int Size {
      get { return m_Size; }
      set {
        this.PropertyUpdateDefault("Size", value);
        if(Size != value) {
          m_Size = value;
          this.DoPropertyChange(this, "Size");
        }
      }
    }

    #endregion

    #region Separation

    private bool ShouldSerializeSeparation() {
      return this.PropertyShouldSerialize("Separation");
    }

    private void ResetSeparation() {
      this.PropertyReset("Separation");
    }

    [Description("Specifies the gap in pixels between neighbouring segments."), RefreshProperties(RefreshProperties.All)]
    public int Separation {
      get { return m_Separation; }
      set {
        this.PropertyUpdateDefault("Separation", value);
        if(Separation != value) {
          m_Separation = value;
          this.DoPropertyChange(this, "Separation");
        }
      }
    }

    #endregion

    /// <summary>
    /// The character for a digit 0-9, a hex digit a-f (either case), '-', '+', the overflow marks
    /// '&gt;' and '&lt;', '.' and ':'; anything else (a leading space) is Blank.
    /// </summary>
    public Segment7Character ConvertChar(char character) {
      char c = Char.ToLowerInvariant(character);
      if(c >= '0' && c <= '9')
        return Segment7Character.Digit0 + (c - '0');
      if(c >= 'a' && c <= 'f')
        return Segment7Character.A + (c - 'a');
      switch(c) {
        case '-': return Segment7Character.Minus;
        case '+': return Segment7Character.Plus;
        case '>': return Segment7Character.Greater;
        case '<': return Segment7Character.Less;
        case '.': return Segment7Character.DecimalPoint;
        case ':': return Segment7Character.Colon;
      }
      return Segment7Character.Blank;
    }

    /// <summary>
    /// The lit segments of a character. The overflow mark '&gt;' is b, c and g (pointing right),
    /// '&lt;' is e, f and g; Plus lights g and a bar drawn through it.
    /// </summary>
    private static int GetSegments(Segment7Character character) {
      switch(character) {
        case Segment7Character.Digit0: return SegA | SegB | SegC | SegD | SegE | SegF;
        case Segment7Character.Digit1: return SegB | SegC;
        case Segment7Character.Digit2: return SegA | SegB | SegD | SegE | SegG;
        case Segment7Character.Digit3: return SegA | SegB | SegC | SegD | SegG;
        case Segment7Character.Digit4: return SegB | SegC | SegF | SegG;
        case Segment7Character.Digit5: return SegA | SegC | SegD | SegF | SegG;
        case Segment7Character.Digit6: return SegA | SegC | SegD | SegE | SegF | SegG;
        case Segment7Character.Digit7: return SegA | SegB | SegC;
        case Segment7Character.Digit8: return SegA | SegB | SegC | SegD | SegE | SegF | SegG;
        case Segment7Character.Digit9: return SegA | SegB | SegC | SegD | SegF | SegG;
        case Segment7Character.A: return SegA | SegB | SegC | SegE | SegF | SegG;
        case Segment7Character.B: return SegC | SegD | SegE | SegF | SegG;
        case Segment7Character.C: return SegA | SegD | SegE | SegF;
        case Segment7Character.D: return SegB | SegC | SegD | SegE | SegG;
        case Segment7Character.E: return SegA | SegD | SegE | SegF | SegG;
        case Segment7Character.F: return SegA | SegE | SegF | SegG;
        case Segment7Character.Minus: return SegG;
        case Segment7Character.Plus: return SegG;
        case Segment7Character.Greater: return SegB | SegC | SegG;
        case Segment7Character.Less: return SegE | SegF | SegG;
        case Segment7Character.On: return SegA | SegB | SegC | SegD | SegE | SegF | SegG;
      }
      return 0;
    }

    /// <summary>
    /// A digit cell is 4 * Size + 8 wide and 8 * Size + 14 high, plus twice the Separation
    /// (14 by 24 for Size 1 and Separation 1). DecimalPoint and Colon cells are Size + 3 wide.
    /// </summary>
    private System.Drawing.Size GetRequiredSize(Segment7Character character) {
      int Height = 8 * m_Size + 14 + 2 * m_Separation;
      if(character == Segment7Character.DecimalPoint || character == Segment7Character.Colon)
        return new System.Drawing.Size(m_Size + 3, Height);
      return new System.Drawing.Size(4 * m_Size + 8 + 2 * m_Separation, Height);
    }

    /// <summary>
    /// The point is a square as wide as the cell at its bottom, the colon two such squares at a
    /// third and two thirds of the height; both are always lit. A digit's segments are
    /// a fifth of the smaller of the cell width and half its height thick, with mitred ends
    /// Separation pixels apart.
    /// </summary>
    private void Draw(PaintArgs p, Segment7Character character) {
      Color On = p.Color.IsEmpty ? m_ColorOn : p.Color;
      Color Off = m_ColorOffAuto ? PaintArgs.ToOffColor(On) : m_ColorOff;
      RectangleF R = p.DrawRectangle;
      Graphics g = p.Graphics;

      if(character == Segment7Character.DecimalPoint || character == Segment7Character.Colon) {
        float d = Math.Min(R.Width, R.Height / 4f);
        float x = R.Left + (R.Width - d) / 2f;
        if(character == Segment7Character.DecimalPoint) {
          g.FillRectangle(p.Brush(On), x, R.Bottom - d, d, d);
        }
        else {
          g.FillRectangle(p.Brush(On), x, R.Top + R.Height / 3f - d / 2f, d, d);
          g.FillRectangle(p.Brush(On), x, R.Top + 2f * R.Height / 3f - d / 2f, d, d);
        }
        return;
      }

      float t = Math.Max(1f, Math.Min(R.Width, R.Height / 2f) / 5f);
      float s = m_Separation;
      float xl = R.Left + t / 2f, xr = R.Right - t / 2f;
      float ya = R.Top + t / 2f, yg = R.Top + R.Height / 2f, yd = R.Bottom - t / 2f;
      int Lit = GetSegments(character);

      DrawSegment(p, Lit, SegA, On, Off, HorizontalSegment(xl + s, xr - s, ya, t));
      DrawSegment(p, Lit, SegB, On, Off, VerticalSegment(xr, ya + s, yg - s, t));
      DrawSegment(p, Lit, SegC, On, Off, VerticalSegment(xr, yg + s, yd - s, t));
      DrawSegment(p, Lit, SegD, On, Off, HorizontalSegment(xl + s, xr - s, yd, t));
      DrawSegment(p, Lit, SegE, On, Off, VerticalSegment(xl, yg + s, yd - s, t));
      DrawSegment(p, Lit, SegF, On, Off, VerticalSegment(xl, ya + s, yg - s, t));
      DrawSegment(p, Lit, SegG, On, Off, HorizontalSegment(xl + s, xr - s, yg, t));

      if(character == Segment7Character.Plus) {
        float half = (xr - xl) / 2f - s;
        g.FillPolygon(p.Brush(On), VerticalSegment((xl + xr) / 2f, yg - half, yg + half, t));
      }
    }

    private void DrawSegment(PaintArgs p, int lit, int segment, Color on, Color off, PointF[] points) {
      if((lit & segment) != 0)
        p.Graphics.FillPolygon(p.Brush(on), points);
      else if(m_ShowOffSegments)
        p.Graphics.FillPolygon(p.Brush(off), points);
    }

    /// <summary>
    /// A bar of thickness t along y from x1 to x2, pointed at both ends.
    /// </summary>
    private static PointF[] HorizontalSegment(float x1, float x2, float y, float t) {
      float h = t / 2f;
      return new PointF[] {
        new PointF(x1, y), new PointF(x1 + h, y - h), new PointF(x2 - h, y - h),
        new PointF(x2, y), new PointF(x2 - h, y + h), new PointF(x1 + h, y + h) };
    }

    /// <summary>
    /// A bar of thickness t along x from y1 to y2, pointed at both ends.
    /// </summary>
    private static PointF[] VerticalSegment(float x, float y1, float y2, float t) {
      float h = t / 2f;
      return new PointF[] {
        new PointF(x, y1), new PointF(x + h, y1 + h), new PointF(x + h, y2 - h),
        new PointF(x, y2), new PointF(x - h, y2 - h), new PointF(x - h, y1 + h) };
    }
  }
}
