namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;

  /// <summary>
  /// The area the channels are drawn in, filling what the docked labels, legends and axes leave.
  /// It is filled with BackColor, black by default, so coloured traces and white axes stand out.
  /// </summary>
  [Description("")]
  public class PlotDataView : PlotDockObject {

    public PlotDataView() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.BackColor = Color.Black;
    }

    internal void Draw(PaintArgs p, RectangleF view) {
      p.Graphics.FillRectangle(p.Brush(this.BackColor), view);
    }
  }
}
