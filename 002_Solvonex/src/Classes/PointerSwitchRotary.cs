namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Drawing2D;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// Draws a rotary switch's knob turned to an angle.
  /// </summary>
  public interface IPointerSwitchRotary : ISubClassBase {
    void Draw(PaintArgs p, Point centerPoint, float angle, bool mouseDown);
  }

  /// <summary>
  /// The knob of a rotary switch: a disc Length pixels across, shaded from the control's back
  /// colour, with a bar Width pixels wide in Color from the centre to the edge, pointing at the
  /// selected position. An unset (Empty) Color follows the control's ForeColor.
  /// </summary>
  [Description("")]
  public class PointerSwitchRotary : SubClassBase, IPointerSwitchRotary {

    private PointerStyleSwitchRotary m_Style;
    private int m_Width, m_Length;

    public PointerSwitchRotary() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new PointerSwitchRotaryEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Pointer";
    }

    /// <summary>
    /// Angle in degrees, counter-clockwise from three o'clock. A held mouse shows a lighter disc.
    /// </summary>
    void IPointerSwitchRotary.Draw(PaintArgs p, Point centerPoint, float angle, bool mouseDown) {
      p.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
      float Radius = Length / 2f;
      Color Disc = mouseDown ? PaintArgs.Darken1(BackColor) : PaintArgs.Darken2(BackColor);
      p.Graphics.FillEllipse(p.Brush(Disc), centerPoint.X - Radius, centerPoint.Y - Radius, Length, Length);

      // Half the bar's width across the pointing direction (dx, dy), in screen coordinates.
      float Dx = (float)Math.Sin(angle * Math.PI / 180) * Width / 2f, Dy = (float)Math.Cos(angle * Math.PI / 180) * Width / 2f;
      PointF Tip = Math2.ToRotatedPoint(angle, Radius, centerPoint);
      p.Graphics.FillPolygon(p.Brush(Color), new PointF[] {
        new PointF(centerPoint.X - Dx, centerPoint.Y - Dy), new PointF(Tip.X - Dx, Tip.Y - Dy),
        new PointF(Tip.X + Dx, Tip.Y + Dy), new PointF(centerPoint.X + Dx, centerPoint.Y + Dy) });
      p.FillCircle(centerPoint, Width / 2f, Color);
      p.Graphics.SmoothingMode = SmoothingMode.Default;
    }

    private bool ShouldSerializeStyle() { return PropertyShouldSerialize("Style"); }
    private void ResetStyle() { PropertyReset("Style"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public PointerStyleSwitchRotary Style {
      get { return m_Style; }
      set { PropertyUpdateDefault("Style", value); if(m_Style != value) { m_Style = value; DoPropertyChange(this, "Style"); } }
    }

    private bool ShouldSerializeWidth() { return PropertyShouldSerialize("Width"); }
    private void ResetWidth() { PropertyReset("Width"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Width {
      get { return m_Width; }
      set { PropertyUpdateDefault("Width", value); if(m_Width != value) { m_Width = value; DoPropertyChange(this, "Width"); } }
    }

    private bool ShouldSerializeLength() { return PropertyShouldSerialize("Length"); }
    private void ResetLength() { PropertyReset("Length"); }
    /// <summary>
    /// The knob's diameter in pixels.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Length {
      get { return m_Length; }
      set { PropertyUpdateDefault("Length", value); if(m_Length != value) { m_Length = value; DoPropertyChange(this, "Length"); } }
    }
  }
}
