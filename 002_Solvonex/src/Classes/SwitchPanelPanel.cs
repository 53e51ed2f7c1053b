/*
 * Lays out and paints the label panel of a panel switch, and holds the panel's designer
 * properties. GetRequiredSize and Draw both run Layout. Layout measures each label in both fonts
 * and places it using margins scaled by the tallest text line. Draw then fills the panel, paints
 * the labels and keeps their rounded rectangles for hit testing. Every setter passes through the
 * SubClassBase default machinery. Values assigned while this object or its owner control is
 * creating or setting defaults become the defaults used by ShouldSerialize and Reset. Later
 * changes reach the owner control with this panel as the sender.
 */
namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;

  /// <summary>
  /// Draws a panel switch's labels, the one at index in the active font and colour.
  /// </summary>
  public interface ISwitchPanelPanel : ISubClassBase {
    /// <summary>
    /// Draw compares index with 0..2 in panel order. A value that matches no drawn label, such as
    /// -1, paints every label in the inactive font and colour.
    /// </summary>
    void Draw(PaintArgs p, int index);
  }

  /// <summary>
  /// The label panel of a panel switch, drawn in BackColor across the top of the switch. With three
  /// positions the second label sits centred in the top row and the first and third at the left and
  /// right of the row below, like the positions of the knob (turned left, up, right); with two
  /// positions both share one row. MarginTop, MarginRow, MarginBottom and MarginCol are fractions
  /// of a text line's height (above, between and below the rows, and between the labels of a row),
  /// MarginSides is pixels at the left and right. An unset (null) font follows the control's Font.
  /// </summary>
  [Description("")]
  public class SwitchPanelPanel : SubClassBase, ISwitchPanelPanel {

    private string m_PositionText1, m_PositionText2, m_PositionText3;
    /// <summary>
    /// Layout treats any PositionCount other than 3 as the one-row case, while Draw paints the
    /// first min(PositionCount, 3) labels.
    /// </summary>
    private int m_PositionCount, m_MarginSides;
    private bool m_DrawOutline;
    private Color m_ForeColorActive, m_ForeColorInactive;
    private Font m_FontActive, m_FontInactive;
    /// <summary>
    /// These margins are fractions of TextHeight, not pixels: MarginTop 0.5 with a 12-pixel line
    /// adds 6 pixels.
    /// </summary>
    private double m_MarginTop, m_MarginRow, m_MarginCol, m_MarginBottom;
    /// <summary>
    /// Only Draw fills these; before the first paint they hold the struct default, Rectangle.Empty.
    /// </summary>
    private Rectangle m_PositionClickRect1, m_PositionClickRect2, m_PositionClickRect3;

    /// <summary>
    /// DoCreate sets the base defaults (visible, Empty colours, null Font). SetDefaults is not
    /// overridden here, so the fields declared in this class keep their zero values until a setter
    /// assigns them.
    /// </summary>
    public SwitchPanelPanel() {
      this.DoCreate();
    }

    /// <summary>
    /// Returns a new editor plug-in on every call; SubClassBase exposes it through
    /// ISupportUITypeEditor.
    /// </summary>
    protected override PlugInStandard GetPlugIn() {
      return new SwitchPanelPanelEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Panel";
    }

    #region Layout and drawing

    /// <summary>
    /// The line height that scales the margins is the taller of the two fonts, so spacing stays the
    /// same whichever label is active.
    /// </summary>
    private float TextHeight(PaintArgs p) {
      return Math.Max(p.TextSize(FontActive).Height, p.TextSize(FontInactive).Height);
    }

    /// <summary>
    /// A label is measured in both fonts, since it is drawn in either.
    /// </summary>
    private SizeF LabelSize(PaintArgs p, string text) {
      // Width and height are maximised separately, so the box fits the label in either font and
      // its position does not shift when the active label changes.
      SizeF Active = p.Graphics.MeasureString(text, FontActive), Inactive = p.Graphics.MeasureString(text, FontInactive);
      return new SizeF(Math.Max(Active.Width, Inactive.Width), Math.Max(Active.Height, Inactive.Height));
    }

    /// <summary>
    /// The label rectangles, in panel order, for a panel at the top-left of p.DrawRectangle and
    /// as wide as it (the third is empty with two positions); the result is the panel's size.
    /// </summary>
    private SizeF Layout(PaintArgs p, RectangleF[] rects) {
      // Example with H 12, MarginTop 0.5 and MarginCol 1: the first row starts 6 pixels below
      // p.Top and the column gap Col is 12.
      float H = TextHeight(p), Col = (float)(MarginCol * H), Top = p.Top + (float)(MarginTop * H);
      SizeF S1 = LabelSize(p, PositionText1), S2 = LabelSize(p, PositionText2), S3 = LabelSize(p, PositionText3);
      float Width, Height;
      if(PositionCount == 3) {
        // The top row holds the second label alone, and the bottom row holds the first and third
        // labels plus the gap. With MarginSides 4 and label widths 30, 40 and 50, the width is
        // max(30, 40 + 12 + 50) + 8 = 110.
        Width = 2 * MarginSides + Math.Max(S2.Width, S1.Width + Col + S3.Width);
        // The second label is centred on p.CenterX, while the others are anchored to p.Left and
        // p.Right. Label positions therefore follow the draw rectangle's width, not the Width
        // computed here.
        rects[1] = new RectangleF(p.CenterX - S2.Width / 2f, Top, S2.Width, S2.Height);
        // The second row starts below the top label plus MarginRow lines. With a label height of
        // 12 and MarginRow 0.25, Top moves from p.Top + 6 to p.Top + 21.
        Top += S2.Height + (float)(MarginRow * H);
        rects[0] = new RectangleF(p.Left + MarginSides, Top, S1.Width, S1.Height);
        rects[2] = new RectangleF(p.Right - MarginSides - S3.Width, Top, S3.Width, S3.Height);
        // Height is measured from p.Top; in the example it is 21 + 12 + 0.5 * 12 = 39.
        Height = Top - p.Top + Math.Max(S1.Height, S3.Height) + (float)(MarginBottom * H);
      }
      else {
        // In the one-row case both labels sit side by side, with the column gap between them.
        Width = 2 * MarginSides + S1.Width + Col + S2.Width;
        rects[0] = new RectangleF(p.Left + MarginSides, Top, S1.Width, S1.Height);
        rects[1] = new RectangleF(p.Right - MarginSides - S2.Width, Top, S2.Width, S2.Height);
        // With two positions Draw never paints this rectangle, and its click rectangle rounds to
        // Rectangle.Empty.
        rects[2] = RectangleF.Empty;
        Height = Top - p.Top + Math.Max(S1.Height, S2.Height) + (float)(MarginBottom * H);
      }
      return new SizeF(Width, Height);
    }

    /// <summary>
    /// The size the panel needs for its labels, fonts and margins.
    /// </summary>
    public SizeF GetRequiredSize(PaintArgs p) {
      // The label rectangles are written to a throwaway array because only the size is wanted
      // here.
      return Layout(p, new RectangleF[3]);
    }

    /// <summary>
    /// Fills the panel (the top of p.DrawRectangle, as high as the required size) and draws the
    /// labels. Their rectangles are kept in PositionClickRect1..3 for mouse hit testing until the
    /// next paint.
    /// </summary>
    void ISwitchPanelPanel.Draw(PaintArgs p, int index) {
      RectangleF[] Rects = new RectangleF[3];
      // The panel spans the full draw width but only the required height; this method paints
      // nothing below it.
      RectangleF Panel = new RectangleF(p.Left, p.Top, p.Width, Layout(p, Rects).Height);
      p.FillRectangle(p.Brush(BackColor), Panel);
      if(DrawOutline)
        p.Graphics.DrawRectangle(p.Pen(ForeColorInactive), Panel.X, Panel.Y, Panel.Width - 1, Panel.Height - 1);

      string[] Texts = new string[] { PositionText1, PositionText2, PositionText3 };
      using(StringFormat Format = new StringFormat()) {
        // Centring in both directions puts each label in the middle of its rectangle, which is
        // sized for the larger of the two fonts, so text in the smaller font stays inside it.
        Format.Alignment = StringAlignment.Center;
        Format.LineAlignment = StringAlignment.Center;
        // The i < 3 bound keeps a PositionCount above 3 from indexing past Texts and Rects.
        for(int i = 0; i < PositionCount && i < 3; i++) {
          if(i == index)
            p.Graphics.DrawString(Texts[i], FontActive, p.Brush(ForeColorActive), Rects[i], Format);
          else
            p.Graphics.DrawString(Texts[i], FontInactive, p.Brush(ForeColorInactive), Rects[i], Format);
        }
      }
      // The rectangles are rounded to whole pixels. They describe the layout of this paint and
      // keep that layout until the next Draw, even if the text or size changes in between.
      m_PositionClickRect1 = Rectangle.Round(Rects[0]);
      m_PositionClickRect2 = Rectangle.Round(Rects[1]);
      m_PositionClickRect3 = Rectangle.Round(Rects[2]);
    }

    /// <summary>
    /// Hidden from the property grid and from designer serialization, because Draw recomputes the
    /// value on every paint.
    /// </summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Rectangle PositionClickRect1 {
      get { return m_PositionClickRect1; }
    }

    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Rectangle PositionClickRect2 {
      get { return m_PositionClickRect2; }
    }

    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Rectangle PositionClickRect3 {
      get { return m_PositionClickRect3; }
    }

    #endregion

    private bool ShouldSerializePositionText1() { return PropertyShouldSerialize("PositionText1"); }
    private void ResetPositionText1() { PropertyReset("PositionText1"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public string PositionText1 {
      get { return m_PositionText1; }
      // PropertyUpdateDefault runs before the change check, so a value assigned during default
      // recording is stored as the default even when it equals the current text.
      set { PropertyUpdateDefault("PositionText1", value); if(m_PositionText1 != value) { m_PositionText1 = value; DoPropertyChange(this, "PositionText1"); } }
    }

    private bool ShouldSerializePositionText2() { return PropertyShouldSerialize("PositionText2"); }
    private void ResetPositionText2() { PropertyReset("PositionText2"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public string PositionText2 {
      get { return m_PositionText2; }
      set { PropertyUpdateDefault("PositionText2", value); if(m_PositionText2 != value) { m_PositionText2 = value; DoPropertyChange(this, "PositionText2"); } }
    }

    private bool ShouldSerializePositionText3() { return PropertyShouldSerialize("PositionText3"); }
    private void ResetPositionText3() { PropertyReset("PositionText3"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public string PositionText3 {
      get { return m_PositionText3; }
      set { PropertyUpdateDefault("PositionText3", value); if(m_PositionText3 != value) { m_PositionText3 = value; DoPropertyChange(this, "PositionText3"); } }
    }

    private bool ShouldSerializePositionCount() { return PropertyShouldSerialize("PositionCount"); }
    private void ResetPositionCount() { PropertyReset("PositionCount"); }
    /// <summary>
    /// 2 or 3 positions.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int PositionCount {
      get { return m_PositionCount; }
      set { PropertyUpdateDefault("PositionCount", value); if(m_PositionCount != value) { m_PositionCount = value; DoPropertyChange(this, "PositionCount"); } }
    }

    private bool ShouldSerializeMarginSides() { return PropertyShouldSerialize("MarginSides"); }
    private void ResetMarginSides() { PropertyReset("MarginSides"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int MarginSides {
      get { return m_MarginSides; }
      set { PropertyUpdateDefault("MarginSides", value); if(m_MarginSides != value) { m_MarginSides = value; DoPropertyChange(this, "MarginSides"); } }
    }

    private bool ShouldSerializeDrawOutline() { return PropertyShouldSerialize("DrawOutline"); }
    private void ResetDrawOutline() { PropertyReset("DrawOutline"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool DrawOutline {
      get { return m_DrawOutline; }
      set { PropertyUpdateDefault("DrawOutline", value); if(m_DrawOutline != value) { m_DrawOutline = value; DoPropertyChange(this, "DrawOutline"); } }
    }

    private bool ShouldSerializeForeColorActive() { return PropertyShouldSerialize("ForeColorActive"); }
    private void ResetForeColorActive() { PropertyReset("ForeColorActive"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color ForeColorActive {
      get { return m_ForeColorActive; }
      set { PropertyUpdateDefault("ForeColorActive", value); if(m_ForeColorActive != value) { m_ForeColorActive = value; DoPropertyChange(this, "ForeColorActive"); } }
    }

    private bool ShouldSerializeForeColorInactive() { return PropertyShouldSerialize("ForeColorInactive"); }
    private void ResetForeColorInactive() { PropertyReset("ForeColorInactive"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color ForeColorInactive {
      get { return m_ForeColorInactive; }
      set { PropertyUpdateDefault("ForeColorInactive", value); if(m_ForeColorInactive != value) { m_ForeColorInactive = value; DoPropertyChange(this, "ForeColorInactive"); } }
    }

    private bool ShouldSerializeFontActive() { return PropertyShouldSerialize("FontActive"); }
    private void ResetFontActive() { PropertyReset("FontActive"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Font FontActive {
      // A null font follows the ambient owner's Font except while a default is being read. An
      // unset font therefore records and compares as null rather than as the inherited font.
      get { return (m_FontActive == null && !GettingDefault && AmbientOwner != null) ? AmbientOwner.Font : m_FontActive; }
      set { PropertyUpdateDefault("FontActive", value); if(!GPFunctions.Equals(m_FontActive, value)) { m_FontActive = value; DoPropertyChange(this, "FontActive"); } }
    }

    private bool ShouldSerializeFontInactive() { return PropertyShouldSerialize("FontInactive"); }
    private void ResetFontInactive() { PropertyReset("FontInactive"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Font FontInactive {
      get { return (m_FontInactive == null && !GettingDefault && AmbientOwner != null) ? AmbientOwner.Font : m_FontInactive; }
      set { PropertyUpdateDefault("FontInactive", value); if(!GPFunctions.Equals(m_FontInactive, value)) { m_FontInactive = value; DoPropertyChange(this, "FontInactive"); } }
    }

    private bool ShouldSerializeMarginTop() { return PropertyShouldSerialize("MarginTop"); }
    private void ResetMarginTop() { PropertyReset("MarginTop"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double MarginTop {
      get { return m_MarginTop; }
      // Doubles are compared with !=, so even a tiny difference raises a change and serializes if
      // it differs from the recorded default.
      set { PropertyUpdateDefault("MarginTop", value); if(m_MarginTop != value) { m_MarginTop = value; DoPropertyChange(this, "MarginTop"); } }
    }

    private bool ShouldSerializeMarginRow() { return PropertyShouldSerialize("MarginRow"); }
    private void ResetMarginRow() { PropertyReset("MarginRow"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double MarginRow {
      get { return m_MarginRow; }
      set { PropertyUpdateDefault("MarginRow", value); if(m_MarginRow != value) { m_MarginRow = value; DoPropertyChange(this, "MarginRow"); } }
    }

    private bool ShouldSerializeMarginCol() { return PropertyShouldSerialize("MarginCol"); }
    private void ResetMarginCol() { PropertyReset("MarginCol"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double MarginCol {
      get { return m_MarginCol; }
      set { PropertyUpdateDefault("MarginCol", value); if(m_MarginCol != value) { m_MarginCol = value; DoPropertyChange(this, "MarginCol"); } }
    }

    private bool ShouldSerializeMarginBottom() { return PropertyShouldSerialize("MarginBottom"); }
    private void ResetMarginBottom() { PropertyReset("MarginBottom"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double MarginBottom {
      get { return m_MarginBottom; }
      set { PropertyUpdateDefault("MarginBottom", value); if(m_MarginBottom != value) { m_MarginBottom = value; DoPropertyChange(this, "MarginBottom"); } }
    }
  }
}
