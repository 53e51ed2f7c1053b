namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Drawing2D;

  using Solvonex.Types;

  /// <summary>
  /// A vertical scale: Min lies at the bottom bounds end (PixelsHigh) and Max at the top one
  /// (PixelsLow), the other way round with Reverse. The band of the major ticks starts at EdgeRef
  /// and runs TickMajor.Length pixels towards Direction; the labels follow TextMargin beyond it in
  /// a column as wide as the widest label, aligned in it by TextAlignment.
  /// </summary>
  [Description("")]
  public class ScaleDisplayLinear : ScaleDisplayBase, IScaleDisplayLinear {

    private ScaleRangeLinear m_Range;
    private int m_EdgeRef, m_ClipLow, m_ClipHigh, m_BoundsLow, m_BoundsHigh, m_PixelsLow, m_PixelsHigh, m_MaxWidth;
    private float m_TextWidth;
    private SideDirection m_Direction;
    private TextRotation m_TextRotation;
    private StringAlignment m_TextAlignment;
    private bool m_AntiAliasEnabled;

    public ScaleDisplayLinear() {
      this.DoCreate();
    }

    #region IScaleDisplayLinear

    /// <summary>
    /// The range the display maps values through.
    /// </summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public ScaleRangeLinear Range {
      get { return m_Range; }
      set { m_Range = value; }
    }

    int IScaleDisplayLinear.EdgeRef {
      get { return m_EdgeRef; }
      set { m_EdgeRef = value; }
    }

    int IScaleDisplayLinear.MaxWidth {
      get { return m_MaxWidth; }
    }

    int IScaleDisplayLinear.PixelsLow {
      get { return m_PixelsLow; }
    }

    int IScaleDisplayLinear.PixelsHigh {
      get { return m_PixelsHigh; }
    }

    int IScaleDisplayLinear.PixelsSpan {
      get { return m_PixelsHigh - m_PixelsLow; }
    }

    /// <summary>
    /// Ticks and labels are drawn only between these y positions.
    /// </summary>
    void IScaleDisplayLinear.SetClipEnds(int low, int high) {
      m_ClipLow = low;
      m_ClipHigh = high;
    }

    /// <summary>
    /// The y positions of the range ends, taken over by the next Generate.
    /// </summary>
    void IScaleDisplayLinear.SetBoundsEnds(int low, int high) {
      m_BoundsLow = low;
      m_BoundsHigh = high;
    }

    /// <summary>
    /// E.g. PixelsLow 0, PixelsHigh 200 over 0 to 100 give 150 for 25 (not clamped).
    /// </summary>
    public float ValueToPixels(double value) {
      double Fraction = (m_Range.Span == 0) ? 0 : (value - m_Range.Min) / m_Range.Span;
      if(m_Range.Reverse)
        return (float)(m_PixelsLow + Fraction * (m_PixelsHigh - m_PixelsLow));
      return (float)(m_PixelsHigh - Fraction * (m_PixelsHigh - m_PixelsLow));
    }

    public double PixelsToValue(int pixels) {
      double Span = m_PixelsHigh - m_PixelsLow;
      double Fraction = (Span == 0) ? 0 : (m_Range.Reverse ? pixels - m_PixelsLow : m_PixelsHigh - pixels) / Span;
      return m_Range.Min + Fraction * m_Range.Span;
    }

    /// <summary>
    /// Fills the tick band between the clamped start and stop values.
    /// </summary>
    void IScaleDisplayLinear.DrawColorBar(PaintArgs p, double start, double stop, Color color) {
      float A = ValueToPixels(ValueClamped(start)), B = ValueToPixels(ValueClamped(stop));
      float Left = (Direction == SideDirection.Right) ? m_EdgeRef : m_EdgeRef - TickMajor.Length;
      p.FillRectangle(p.Brush(color), new RectangleF(Left, Math.Min(A, B), TickMajor.Length, Math.Abs(A - B)));
    }

    #endregion

    protected override double RangeMin {
      get { return m_Range.Min; }
    }

    protected override double RangeMax {
      get { return m_Range.Max; }
    }

    /// <summary>
    /// Labels turned with Varying run along the scale.
    /// </summary>
    protected override float TextExtent(SizeF size) {
      return (TextRotation == TextRotation.Varying) ? size.Width : size.Height;
    }

    /// <summary>
    /// Takes over the bounds ends as PixelsLow and PixelsHigh, lays the ticks out and stores
    /// MaxWidth: the band plus, with labels, the widest TextMargin and the label column, which is
    /// never narrower than the text of TextWidthMinValue unless TextWidthMinAuto.
    /// </summary>
    public override void Generate(PaintArgs p) {
      m_PixelsLow = m_BoundsLow;
      m_PixelsHigh = m_BoundsHigh;
      double Units = Math.Abs(m_Range.Span);
      GenerateTicks(p.Graphics, Math.Min(m_Range.Min, m_Range.Max), Math.Max(m_Range.Min, m_Range.Max), (Units == 0) ? 0 : (m_PixelsHigh - m_PixelsLow) / Units);
      m_TextWidth = 0;
      int TextMargin = 0;
      foreach(ScaleTickItem T in m_Ticks) {
        if(T.Text == null)
          continue;
        if(TextRotation == TextRotation.Varying)
          T.TextSize = new SizeF(T.TextSize.Height, T.TextSize.Width);
        m_TextWidth = Math.Max(m_TextWidth, T.TextSize.Width);
        TextMargin = Math.Max(TextMargin, ((ScaleTickMajor)T.Tick).TextMargin);
      }
      if(m_TextWidth > 0 && !TextWidthMinAuto) {
        SizeF S = p.Graphics.MeasureString(TextFormatting.GetText(TextWidthMinValue), TickMajor.Font);
        m_TextWidth = Math.Max(m_TextWidth, (TextRotation == TextRotation.Varying) ? S.Height : S.Width);
      }
      m_MaxWidth = TickMajor.Length + ((m_TextWidth > 0) ? TextMargin + (int)Math.Ceiling(m_TextWidth) : 0);
    }

    /// <summary>
    /// Draws the lines, ticks and labels of the last Generate, anti-aliased only when
    /// AntiAliasEnabled.
    /// </summary>
    public override void Draw(PaintArgs p) {
      if(!Visible)
        return;
      Graphics G = p.Graphics;
      SmoothingMode Mode = G.SmoothingMode;
      G.SmoothingMode = AntiAliasEnabled ? SmoothingMode.AntiAlias : SmoothingMode.None;
      int Side = (Direction == SideDirection.Right) ? 1 : -1;
      float Width = TickMajor.Length;
      using(Pen P = new Pen(TickMajor.Color, TickMajor.Thickness)) {
        if(LineInnerVisible)
          G.DrawLine(P, m_EdgeRef, m_PixelsLow, m_EdgeRef, m_PixelsHigh);
        if(LineOuterVisible)
          G.DrawLine(P, m_EdgeRef + Side * Width, m_PixelsLow, m_EdgeRef + Side * Width, m_PixelsHigh);
      }
      foreach(ScaleTickItem T in m_Ticks) {
        float Y = ValueToPixels(T.Value);
        if(Y < m_ClipLow || Y > m_ClipHigh)
          continue;
        float From = m_EdgeRef + Side * ((T.Tick.Alignment == AlignmentStyle.Center) ? (Width - T.Tick.Length) / 2 : 0);
        using(Pen P = new Pen(T.Tick.Color, T.Tick.Thickness))
          G.DrawLine(P, From, Y, From + Side * T.Tick.Length, Y);
        if(T.Text == null)
          continue;
        float Free = m_TextWidth - T.TextSize.Width;
        float Offset = (TextAlignment == StringAlignment.Center) ? Free / 2 : (TextAlignment == StringAlignment.Far) ? Free : 0;
        float Near = m_EdgeRef + Side * (Width + ((ScaleTickMajor)T.Tick).TextMargin + Offset);
        float X = (Side > 0) ? Near + T.TextSize.Width / 2 : Near - T.TextSize.Width / 2;
        Y = Math.Max(m_ClipLow + T.TextSize.Height / 2, Math.Min(m_ClipHigh - T.TextSize.Height / 2, Y));
        GraphicsState State = G.Save();
        G.TranslateTransform(X, Y);
        if(TextRotation == TextRotation.Varying)
          G.RotateTransform(-90);
        SizeF S = (TextRotation == TextRotation.Varying) ? new SizeF(T.TextSize.Height, T.TextSize.Width) : T.TextSize;
        G.DrawString(T.Text, T.Tick.Font, p.Brush(((ScaleTickMajor)T.Tick).ForeColor), -S.Width / 2, -S.Height / 2);
        G.Restore(State);
      }
      G.SmoothingMode = Mode;
    }

    #region Properties

    private bool ShouldSerializeDirection() { return PropertyShouldSerialize("Direction"); }
    private void ResetDirection() { PropertyReset("Direction"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public SideDirection Direction {
      get { return m_Direction; }
      set { PropertyUpdateDefault("Direction", value); if(m_Direction != value) { m_Direction = value; DoPropertyChange(this, "Direction"); } }
    }

    private bool ShouldSerializeTextRotation() { return PropertyShouldSerialize("TextRotation"); }
    private void ResetTextRotation() { PropertyReset("TextRotation"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public TextRotation TextRotation {
      get { return m_TextRotation; }
      set { PropertyUpdateDefault("TextRotation", value); if(m_TextRotation != value) { m_TextRotation = value; DoPropertyChange(this, "TextRotation"); } }
    }

    private bool ShouldSerializeTextAlignment() { return PropertyShouldSerialize("TextAlignment"); }
    private void ResetTextAlignment() { PropertyReset("TextAlignment"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public StringAlignment TextAlignment {
      get { return m_TextAlignment; }
      set { PropertyUpdateDefault("TextAlignment", value); if(m_TextAlignment != value) { m_TextAlignment = value; DoPropertyChange(this, "TextAlignment"); } }
    }

    private bool ShouldSerializeAntiAliasEnabled() { return PropertyShouldSerialize("AntiAliasEnabled"); }
    private void ResetAntiAliasEnabled() { PropertyReset("AntiAliasEnabled"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool AntiAliasEnabled {
      get { return m_AntiAliasEnabled; }
      set { PropertyUpdateDefault("AntiAliasEnabled", value); if(m_AntiAliasEnabled != value) { m_AntiAliasEnabled = value; DoPropertyChange(this, "AntiAliasEnabled"); } }
    }

    #endregion
  }
}
