namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// The knob pointer interface.
  /// </summary>
  public interface IPointerKnob : ISubClassBase {
    /// <summary>
    /// Draws the pointer of a knob centred at centerPoint, turned to angle (degrees, counter-
    /// clockwise from three o'clock), inside the body's face of radius radiusEdge.
    /// </summary>
    void Draw(PaintArgs p, Point centerPoint, double angle, int radiusEdge);
  }

  /// <summary>
  /// The mark on a knob's face that shows its value: a dot Size pixels across in Color, Margin
  /// pixels inside the edge of the face. DotSunken shades its rim dark above and light below, so
  /// it looks pressed into the face.
  /// </summary>
  [Description("")]
  public class PointerKnob : SubClassBase, IPointerKnob {

    private int m_Margin, m_Size;
    private PointerStyleKnob m_Style;

    public PointerKnob() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new PointerKnobEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Pointer";
    }

    /// <summary>
    /// E.g. face radius 33, Margin 5 and Size 5 put the dot's centre 33 - 5 - 2.5 = 25.5 pixels
    /// from the centre.
    /// </summary>
    void IPointerKnob.Draw(PaintArgs p, Point centerPoint, double angle, int radiusEdge) {
      if(!Visible)
        return;
      float Radius = Size / 2f;
      PointF C = Math2.ToRotatedPoint(angle, radiusEdge - Margin - Radius, centerPoint);
      RectangleF R = new RectangleF(C.X - Radius, C.Y - Radius, Size, Size);
      p.Graphics.FillEllipse(p.Brush(Color), R);
      if(Style == PointerStyleKnob.DotSunken) {
        p.Graphics.DrawArc(p.Pen(PaintArgs.Darken2(Color)), R, 135, 180);
        p.Graphics.DrawArc(p.Pen(PaintArgs.Lighten2(Color)), R, -45, 180);
      }
    }

    private bool ShouldSerializeMargin() { return PropertyShouldSerialize("Margin"); }
    private void ResetMargin() { PropertyReset("Margin"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Margin {
      get { return m_Margin; }
      set { PropertyUpdateDefault("Margin", value); if(m_Margin != value) { m_Margin = value; DoPropertyChange(this, "Margin"); } }
    }

    private bool ShouldSerializeSize() { return PropertyShouldSerialize("Size"); }
    private void ResetSize() { PropertyReset("Size"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Size {
      get { return m_Size; }
      set { PropertyUpdateDefault("Size", value); if(m_Size != value) { m_Size = value; DoPropertyChange(this, "Size"); } }
    }

    private bool ShouldSerializeStyle() { return PropertyShouldSerialize("Style"); }
    private void ResetStyle() { PropertyReset("Style"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public PointerStyleKnob Style {
      get { return m_Style; }
      set { PropertyUpdateDefault("Style", value); if(m_Style != value) { m_Style = value; DoPropertyChange(this, "Style"); } }
    }
  }
}
