namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;

  /// <summary>
  /// Full layout of a text in a rectangle: horizontal and vertical alignment with their margins,
  /// wrapping, clipping, line limit, trailing spaces and trimming, i.e. a StringFormat that draws
  /// and measures the text.
  /// </summary>
  [DefaultProperty("AlignmentHorizontal")]
  public class TextLayoutFull : SubClassBase, ITextLayoutBase {

    private TextAlignmentLayout m_AlignmentHorizontal;
    private TextAlignmentLayout m_AlignmentVertical;
    private bool m_NoWrap, m_NoClip, m_LineLimit, m_MeasureTrailingSpaces;
    private StringTrimming m_Trimming;

    public TextLayoutFull() {
      this.DoCreate();
    }

    /// <summary>
    /// Changes of the alignment objects reach the owner control with them as the sender.
    /// </summary>
    protected override void CreateObjects() {
      base.CreateObjects();
      m_AlignmentHorizontal = new TextAlignmentLayout();
      this.AddSubClass(m_AlignmentHorizontal);
      m_AlignmentVertical = new TextAlignmentLayout();
      this.AddSubClass(m_AlignmentVertical);
    }

    #region Alignment

    private bool ShouldSerializeAlignmentHorizontal() {
      return ((ISubClassBase)AlignmentHorizontal).ShouldSerialize();
    }

    private void ResetAlignmentHorizontal() {
      ((ISubClassBase)AlignmentHorizontal).ResetToDefault();
    }

    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public TextAlignmentLayout AlignmentHorizontal {
      get { return m_AlignmentHorizontal; }
    }

    private bool ShouldSerializeAlignmentVertical() {
      return ((ISubClassBase)AlignmentVertical).ShouldSerialize();
    }

    private void ResetAlignmentVertical() {
      ((ISubClassBase)AlignmentVertical).ResetToDefault();
    }

    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public TextAlignmentLayout AlignmentVertical {
      get { return m_AlignmentVertical; }
    }

    #endregion

    #region NoWrap

    private bool ShouldSerializeNoWrap() {
      return this.PropertyShouldSerialize("NoWrap");
    }

    private void ResetNoWrap() {
      this.PropertyReset("NoWrap");
    }

    /// <summary>
    /// True keeps each line whole instead of wrapping it at the rectangle's width.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool NoWrap {
      get { return m_NoWrap; }
      set {
        this.PropertyUpdateDefault("NoWrap", value);
        if(this.NoWrap != value) {
          m_NoWrap = value;
          this.DoPropertyChange(this, "NoWrap");
        }
      }
    }

    #endregion

    #region NoClip

    private bool ShouldSerializeNoClip() {
      return this.PropertyShouldSerialize("NoClip");
    }

    private void ResetNoClip() {
      this.PropertyReset("NoClip");
    }

    /// <summary>
    /// True lets text that overruns the rectangle show outside it.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool NoClip {
      get { return m_NoClip; }
      set {
        this.PropertyUpdateDefault("NoClip", value);
        if(this.NoClip != value) {
          m_NoClip = value;
          this.DoPropertyChange(this, "NoClip");
        }
      }
    }

    #endregion

    #region LineLimit

    private bool ShouldSerializeLineLimit() {
      return this.PropertyShouldSerialize("LineLimit");
    }

    private void ResetLineLimit() {
      this.PropertyReset("LineLimit");
    }

    /// <summary>
    /// True draws only whole lines; a line that does not fit completely is left out.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool LineLimit {
      get { return m_LineLimit; }
      set {
        this.PropertyUpdateDefault("LineLimit", value);
        if(this.LineLimit != value) {
          m_LineLimit = value;
          this.DoPropertyChange(this, "LineLimit");
        }
      }
    }

    #endregion

    #region MeasureTrailingSpaces

    private bool ShouldSerializeMeasureTrailingSpaces() {
      return this.PropertyShouldSerialize("MeasureTrailingSpaces");
    }

    private void ResetMeasureTrailingSpaces() {
      this.PropertyReset("MeasureTrailingSpaces");
    }

    /// <summary>
    /// True counts the spaces at the end of a line in its width (and so in its alignment).
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool MeasureTrailingSpaces {
      get { return m_MeasureTrailingSpaces; }
      set {
        this.PropertyUpdateDefault("MeasureTrailingSpaces", value);
        if(this.MeasureTrailingSpaces != value) {
          m_MeasureTrailingSpaces = value;
          this.DoPropertyChange(this, "MeasureTrailingSpaces");
        }
      }
    }

    #endregion

    #region Trimming

    private bool ShouldSerializeTrimming() {
      return this.PropertyShouldSerialize("Trimming");
    }

    private void ResetTrimming() {
      this.PropertyReset("Trimming");
    }

    /// <summary>
    /// How a text that does not fit is cut (none, at a character or word, with an ellipsis).
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public StringTrimming Trimming {
      get { return m_Trimming; }
      set {
        this.PropertyUpdateDefault("Trimming", value);
        if(this.Trimming != value) {
          m_Trimming = value;
          this.DoPropertyChange(this, "Trimming");
        }
      }
    }

    #endregion

    #region Drawing

    /// <summary>
    /// Draws text in rect, less the margins, as the layout says.
    /// </summary>
    public void Draw(Graphics graphics, Font font, Brush brush, string text, RectangleF rect) {
      using(StringFormat Format = GetStringFormat())
        graphics.DrawString(text, font, brush, GetTextRectangle(graphics, font, rect), Format);
    }

    /// <summary>
    /// The size the text needs unwrapped, plus the margins at the aligned sides, rounded up.
    /// </summary>
    public Size GetRequiredSize(string text, Font font, Graphics g) {
      SizeF Needed;
      using(StringFormat Format = GetStringFormat())
        Needed = g.MeasureString(text, font, PointF.Empty, Format);
      float Character = GetCharacterWidth(g, font);
      return new Size((int)Math.Ceiling(Needed.Width + GetMargin(AlignmentHorizontal, Character)),
        (int)Math.Ceiling(Needed.Height + GetMargin(AlignmentVertical, Character)));
    }

    private StringFormat GetStringFormat() {
      StringFormat Format = new StringFormat();
      Format.Alignment = AlignmentHorizontal.Style;
      Format.LineAlignment = AlignmentVertical.Style;
      Format.Trimming = this.Trimming;
      if(this.NoWrap)
        Format.FormatFlags |= StringFormatFlags.NoWrap;
      if(this.NoClip)
        Format.FormatFlags |= StringFormatFlags.NoClip;
      if(this.LineLimit)
        Format.FormatFlags |= StringFormatFlags.LineLimit;
      if(this.MeasureTrailingSpaces)
        Format.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces;
      return Format;
    }

    /// <summary>
    /// rect with the margin taken off the aligned side in each direction: the left or top for
    /// Near, the right or bottom for Far.
    /// </summary>
    private RectangleF GetTextRectangle(Graphics g, Font font, RectangleF rect) {
      float Character = GetCharacterWidth(g, font);
      float Horizontal = GetMargin(AlignmentHorizontal, Character);
      float Vertical = GetMargin(AlignmentVertical, Character);
      if(AlignmentHorizontal.Style == StringAlignment.Near)
        rect.X += Horizontal;
      if(AlignmentVertical.Style == StringAlignment.Near)
        rect.Y += Vertical;
      rect.Width = Math.Max(0, rect.Width - Horizontal);
      rect.Height = Math.Max(0, rect.Height - Vertical);
      return rect;
    }

    private static float GetMargin(TextAlignmentLayout alignment, float character) {
      if(alignment.Style == StringAlignment.Center)
        return 0;
      return (float)(alignment.Margin * character);
    }

    private static float GetCharacterWidth(Graphics g, Font font) {
      return g.MeasureString("0", font, PointF.Empty, StringFormat.GenericTypographic).Width;
    }

    #endregion
  }
}
