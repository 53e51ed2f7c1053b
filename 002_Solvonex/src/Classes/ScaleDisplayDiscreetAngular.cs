namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// The labels of a rotary switch, set round the knob at the angles of Range. Going out from the
  /// knob's edge along each position's angle come Margin, a call-out line CallOutLength long, the
  /// marker (2 * Markers.Size when shown), TextMargin and then the label.
  /// </summary>
  [Description("")]
  public class ScaleDisplayDiscreetAngular : ScaleDisplayDiscreetBase, IScaleDisplayDiscreet {

    private int m_CallOutLength, m_Radius;
    private StringAlignmentDiscreetAngular m_TextAlignment;
    private ScaleRangeDiscreetAngular m_Range;

    public ScaleDisplayDiscreetAngular() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new ScaleDisplayDiscreetAngularEditorPlugIn();
    }

    /// <summary>
    /// The range whose angles the labels follow; the switch sets it when it creates both.
    /// </summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public ScaleRangeDiscreetAngular Range {
      get { return m_Range; }
      set { m_Range = value; }
    }

    private float MarkerWidth {
      get { return (Markers.Style == MarkerStyleLabel.None) ? 0 : 2 * Markers.Size; }
    }

    /// <summary>
    /// Far puts each label wholly outside its radius, the side facing the centre touching it. The
    /// label rectangles are left as they are while the display is hidden.
    /// </summary>
    void IScaleDisplayDiscreet.Calculate(PaintArgs p, ScaleDiscreetItemCollection items, Point center, int index, int radius) {
      m_Radius = radius;
      if(!Visible)
        return;
      float TextRadius = radius + Margin + CallOutLength + MarkerWidth + TextMargin;
      for(int i = 0; i < items.Count; i++) {
        double Angle = Range.ValueToAngle(i, items.Count);
        SizeF Size = p.Graphics.MeasureString(items[i].Text, (i == index) ? TextActiveFont : TextInactiveFont, 0, StringFormat.GenericTypographic);
        PointF Anchor = Math2.ToRotatedPoint(Angle, TextRadius, center);
        float Cx = Anchor.X + (float)Math.Cos(Angle * Math.PI / 180) * Size.Width / 2;
        float Cy = Anchor.Y - (float)Math.Sin(Angle * Math.PI / 180) * Size.Height / 2;
        items[i].TextRectangle = new RectangleF(Cx - Size.Width / 2, Cy - Size.Height / 2, Size.Width + 1, Size.Height + 1);
      }
    }

    void IScaleDisplayDiscreet.Draw(PaintArgs p, ScaleDiscreetItemCollection items, Point center, int index, Color backColor) {
      if(!Visible)
        return;
      for(int i = 0; i < items.Count; i++) {
        double Angle = Range.ValueToAngle(i, items.Count);
        Color TextColor = (i == index) ? TextActiveForeColor : TextInactiveForeColor;
        if(CallOutLength > 0)
          p.Graphics.DrawLine(p.Pen(TextColor), Math2.ToRotatedPoint(Angle, m_Radius + Margin, center), Math2.ToRotatedPoint(Angle, m_Radius + Margin + CallOutLength, center));
        PointF Marker = Math2.ToRotatedPoint(Angle, m_Radius + Margin + CallOutLength + MarkerWidth / 2, center);
        ((IScaleDiscreetMarker)Markers).Draw(p, Point.Round(Marker), backColor);
        p.Graphics.DrawString(items[i].Text, (i == index) ? TextActiveFont : TextInactiveFont, p.Brush(TextColor), items[i].TextRectangle, StringFormat.GenericTypographic);
      }
    }

    private bool ShouldSerializeCallOutLength() { return PropertyShouldSerialize("CallOutLength"); }
    private void ResetCallOutLength() { PropertyReset("CallOutLength"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int CallOutLength {
      get { return m_CallOutLength; }
      set { PropertyUpdateDefault("CallOutLength", value); if(m_CallOutLength != value) { m_CallOutLength = value; DoPropertyChange(this, "CallOutLength"); } }
    }

    private bool ShouldSerializeTextAlignment() { return PropertyShouldSerialize("TextAlignment"); }
    private void ResetTextAlignment() { PropertyReset("TextAlignment"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public StringAlignmentDiscreetAngular TextAlignment {
      get { return m_TextAlignment; }
      set { PropertyUpdateDefault("TextAlignment", value); if(m_TextAlignment != value) { m_TextAlignment = value; DoPropertyChange(this, "TextAlignment"); } }
    }
  }
}
