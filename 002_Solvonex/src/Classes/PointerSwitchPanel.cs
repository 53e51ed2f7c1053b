namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Drawing2D;

  using Solvonex.Design;

  /// <summary>
  /// Draws a panel switch's knob turned to an angle.
  /// </summary>
  public interface IPointerSwitchPanel : ISubClassBase {
    void Draw(PaintArgs p, Point centerPoint, int radius, float angle);
  }

  /// <summary>
  /// The knob of a panel switch: a disc in BackColor, Margin pixels inside the square area it is
  /// given, with a ring EdgeWidth pixels wide in EdgeColor, and a handle HandleWidth pixels wide in
  /// HandleColor from the centre to the ring, pointing at the selected label.
  /// </summary>
  [Description("")]
  public class PointerSwitchPanel : SubClassBase, IPointerSwitchPanel {

    private Color m_HandleColor, m_EdgeColor;
    private int m_HandleWidth, m_EdgeWidth, m_Margin;

    public PointerSwitchPanel() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new PointerSwitchPanelEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Pointer";
    }

    /// <summary>
    /// radius is half the side of the knob's square area; angle is in degrees, counter-clockwise
    /// from three o'clock.
    /// </summary>
    void IPointerSwitchPanel.Draw(PaintArgs p, Point centerPoint, int radius, float angle) {
      float Radius = radius - Margin, Inner = Radius - EdgeWidth;
      if(Radius <= 0)
        return;
      p.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
      p.FillCircle(centerPoint, Radius, EdgeColor);
      p.FillCircle(centerPoint, Inner, BackColor);
      using(Pen Handle = new Pen(HandleColor, HandleWidth)) {
        Handle.StartCap = LineCap.Round;
        p.Graphics.DrawLine(Handle, centerPoint, Math2.ToRotatedPoint(angle, Inner - HandleWidth / 2f, centerPoint));
      }
      p.Graphics.SmoothingMode = SmoothingMode.Default;
    }

    private bool ShouldSerializeHandleColor() { return PropertyShouldSerialize("HandleColor"); }
    private void ResetHandleColor() { PropertyReset("HandleColor"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color HandleColor {
      get { return m_HandleColor; }
      set { PropertyUpdateDefault("HandleColor", value); if(m_HandleColor != value) { m_HandleColor = value; DoPropertyChange(this, "HandleColor"); } }
    }

    private bool ShouldSerializeHandleWidth() { return PropertyShouldSerialize("HandleWidth"); }
    private void ResetHandleWidth() { PropertyReset("HandleWidth"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int HandleWidth {
      get { return m_HandleWidth; }
      set { PropertyUpdateDefault("HandleWidth", value); if(m_HandleWidth != value) { m_HandleWidth = value; DoPropertyChange(this, "HandleWidth"); } }
    }

    private bool ShouldSerializeEdgeColor() { return PropertyShouldSerialize("EdgeColor"); }
    private void ResetEdgeColor() { PropertyReset("EdgeColor"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color EdgeColor {
      get { return m_EdgeColor; }
      set { PropertyUpdateDefault("EdgeColor", value); if(m_EdgeColor != value) { m_EdgeColor = value; DoPropertyChange(this, "EdgeColor"); } }
    }

    private bool ShouldSerializeEdgeWidth() { return PropertyShouldSerialize("EdgeWidth"); }
    private void ResetEdgeWidth() { PropertyReset("EdgeWidth"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int EdgeWidth {
      get { return m_EdgeWidth; }
      set { PropertyUpdateDefault("EdgeWidth", value); if(m_EdgeWidth != value) { m_EdgeWidth = value; DoPropertyChange(this, "EdgeWidth"); } }
    }

    private bool ShouldSerializeMargin() { return PropertyShouldSerialize("Margin"); }
    private void ResetMargin() { PropertyReset("Margin"); }
    /// <summary>
    /// Pixels between the edge of the knob's square area and the knob.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Margin {
      get { return m_Margin; }
      set { PropertyUpdateDefault("Margin", value); if(m_Margin != value) { m_Margin = value; DoPropertyChange(this, "Margin"); } }
    }
  }
}
