namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// Draws one position marker centred on a point.
  /// </summary>
  public interface IScaleDiscreetMarker : ISubClassBase {
    void Draw(PaintArgs p, Point point, Color backColor);
  }

  /// <summary>
  /// The mark drawn at each position of a discreet scale: a level line 2 * Size wide in Color,
  /// or with BevelStyle Bar a bar three pixels high set into the background.
  /// </summary>
  [Description("")]
  public class ScaleDiscreetMarker : SubClassBase, IScaleDiscreetMarker {

    private MarkerStyleLabel m_Style;
    private BevelStyle m_BevelStyle;
    private int m_Size;

    public ScaleDiscreetMarker() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new ScaleDiscreetMarkerEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Markers";
    }

    /// <summary>
    /// Style None draws nothing. The bar is framed by a darker line above and a lighter line below,
    /// shaded from backColor.
    /// </summary>
    void IScaleDiscreetMarker.Draw(PaintArgs p, Point point, Color backColor) {
      if(Style == MarkerStyleLabel.None)
        return;
      if(BevelStyle == BevelStyle.Bar) {
        p.FillRectangle(p.Brush(Color), new RectangleF(point.X - Size, point.Y - 1, 2 * Size, 3));
        p.Graphics.DrawLine(p.Pen(PaintArgs.Darken2(backColor)), point.X - Size, point.Y - 2, point.X + Size - 1, point.Y - 2);
        p.Graphics.DrawLine(p.Pen(PaintArgs.Lighten3(backColor)), point.X - Size, point.Y + 2, point.X + Size - 1, point.Y + 2);
      }
      else
        p.Graphics.DrawLine(p.Pen(Color), point.X - Size, point.Y, point.X + Size - 1, point.Y);
    }

    private bool ShouldSerializeStyle() { return PropertyShouldSerialize("Style"); }
    private void ResetStyle() { PropertyReset("Style"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public MarkerStyleLabel Style {
      get { return m_Style; }
      set { PropertyUpdateDefault("Style", value); if(m_Style != value) { m_Style = value; DoPropertyChange(this, "Style"); } }
    }

    private bool ShouldSerializeBevelStyle() { return PropertyShouldSerialize("BevelStyle"); }
    private void ResetBevelStyle() { PropertyReset("BevelStyle"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public BevelStyle BevelStyle {
      get { return m_BevelStyle; }
      set { PropertyUpdateDefault("BevelStyle", value); if(m_BevelStyle != value) { m_BevelStyle = value; DoPropertyChange(this, "BevelStyle"); } }
    }

    private bool ShouldSerializeSize() { return PropertyShouldSerialize("Size"); }
    private void ResetSize() { PropertyReset("Size"); }
    /// <summary>
    /// Half the marker's width in pixels.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Size {
      get { return m_Size; }
      set { PropertyUpdateDefault("Size", value); if(m_Size != value) { m_Size = value; DoPropertyChange(this, "Size"); } }
    }
  }
}
