/*
 * Draws a solid frame of Thickness pixels in the sub-object's Color around the rectangle a display
 * passes in p.DrawRectangle, reachable only through IOutline.Draw. SetDefaults makes Thickness 0,
 * so no frame appears until a value is set.
 */
namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;

  /// <summary>
  /// A frame of Thickness pixels in Color round a display's segments. The controls keep Thickness
  /// free round their inner area (SpecialOffset), and Draw fills that band just outside
  /// p.DrawRectangle.
  /// </summary>
  [DefaultProperty("Thickness"), Description("Contains the properties that control the outline.")]
  public class Outline : SubClassBase, IOutline {

    private int m_Thickness;

    public Outline() {
      this.DoCreate();
    }

    void IOutline.Draw(PaintArgs p) {
      this.Draw(p);
    }

    protected override PlugInStandard GetPlugIn() {
      return new OutlineEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Outline";
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.Thickness = 0;
    }

    #region Thickness

    private bool ShouldSerializeThickness() {
      return this.PropertyShouldSerialize("Thickness");
    }

    private void ResetThickness() {
      this.PropertyReset("Thickness");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Thickness {
      get { return m_Thickness; }
      set {
        this.PropertyUpdateDefault("Thickness", value);
        if(Thickness != value) {
          m_Thickness = value;
          this.DoPropertyChange(this, "Thickness");
        }
      }
    }

    #endregion

    private void Draw(PaintArgs p) {
      if(m_Thickness <= 0 || !Visible)
        return;
      RectangleF Inner = p.DrawRectangle;
      RectangleF Outer = Inner;
      // With Inner at (10, 10) sized 100 by 50 and Thickness 2, Outer is (8, 8) sized 104 by 54:
      // the top and bottom bands span all 104 pixels including the corners, and the side bands
      // only the inner 50, so no pixel is filled twice.
      Outer.Inflate(m_Thickness, m_Thickness);
      Brush B = p.Brush(Color);
      p.Graphics.FillRectangle(B, Outer.Left, Outer.Top, Outer.Width, m_Thickness);
      p.Graphics.FillRectangle(B, Outer.Left, Inner.Bottom, Outer.Width, m_Thickness);
      p.Graphics.FillRectangle(B, Outer.Left, Inner.Top, m_Thickness, Inner.Height);
      p.Graphics.FillRectangle(B, Inner.Right, Inner.Top, m_Thickness, Inner.Height);
    }
  }
}
