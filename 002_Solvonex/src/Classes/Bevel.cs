namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;
  using System.Windows.Forms;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// Draws a bevelled face over the working rectangle.
  /// </summary>
  public interface IBevel : ISubClassBase {
    void DrawRange(PaintArgs p, Color backColor, Orientation orientation);
  }

  /// <summary>
  /// A bevelled face shaded from a back colour, MarginEdge pixels inside the rectangle: Lowered is
  /// dark at the top and left and light at the bottom and right, Etched and Bar draw that frame
  /// twice, one pixel apart (Thickness Light draws one-pixel lines). Inside the frame, grip ridges
  /// run across the face in the given orientation.
  /// </summary>
  [Description("")]
  public class Bevel : SubClassBase, IBevel {

    private int m_MarginEdge;
    private BevelStyle m_Style;
    private BevelThickness m_Thickness;

    public Bevel() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new BevelEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Bevel";
    }

    void IBevel.DrawRange(PaintArgs p, Color backColor, Orientation orientation) {
      if(!Visible || Style == BevelStyle.None)
        return;
      Graphics g = p.Graphics;
      Pen Dark = p.Pen(PaintArgs.Darken2(backColor)), Light = p.Pen(PaintArgs.Lighten3(backColor));
      Rectangle R = Rectangle.Round(p.DrawRectangle);
      R.Inflate(-MarginEdge, -MarginEdge);
      for(int Frame = 0; Frame < ((Style == BevelStyle.Lowered) ? 1 : 2) && R.Width > 1 && R.Height > 1; Frame++) {
        g.DrawLine(Dark, R.Left, R.Top, R.Right - 1, R.Top);
        g.DrawLine(Dark, R.Left, R.Top, R.Left, R.Bottom - 1);
        g.DrawLine(Light, R.Left, R.Bottom - 1, R.Right - 1, R.Bottom - 1);
        g.DrawLine(Light, R.Right - 1, R.Top, R.Right - 1, R.Bottom - 1);
        R.Inflate(-1, -1);
      }
      R.Inflate(-1, -1);
      if(orientation == Orientation.Horizontal)
        for(int y = R.Top; y + 1 < R.Bottom; y += 3) {
          g.DrawLine(Dark, R.Left, y, R.Right - 1, y);
          g.DrawLine(Light, R.Left, y + 1, R.Right - 1, y + 1);
        }
      else
        for(int x = R.Left; x + 1 < R.Right; x += 3) {
          g.DrawLine(Dark, x, R.Top, x, R.Bottom - 1);
          g.DrawLine(Light, x + 1, R.Top, x + 1, R.Bottom - 1);
        }
    }

    private bool ShouldSerializeMarginEdge() { return PropertyShouldSerialize("MarginEdge"); }
    private void ResetMarginEdge() { PropertyReset("MarginEdge"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int MarginEdge {
      get { return m_MarginEdge; }
      set { PropertyUpdateDefault("MarginEdge", value); if(m_MarginEdge != value) { m_MarginEdge = value; DoPropertyChange(this, "MarginEdge"); } }
    }

    private bool ShouldSerializeStyle() { return PropertyShouldSerialize("Style"); }
    private void ResetStyle() { PropertyReset("Style"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public BevelStyle Style {
      get { return m_Style; }
      set { PropertyUpdateDefault("Style", value); if(m_Style != value) { m_Style = value; DoPropertyChange(this, "Style"); } }
    }

    private bool ShouldSerializeThickness() { return PropertyShouldSerialize("Thickness"); }
    private void ResetThickness() { PropertyReset("Thickness"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public BevelThickness Thickness {
      get { return m_Thickness; }
      set { PropertyUpdateDefault("Thickness", value); if(m_Thickness != value) { m_Thickness = value; DoPropertyChange(this, "Thickness"); } }
    }
  }
}
