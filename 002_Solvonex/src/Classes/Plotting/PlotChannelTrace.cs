namespace Solvonex.Classes {

  using System;
  using System.Collections.Generic;
  using System.ComponentModel;
  using System.Drawing;

  /// <summary>
  /// One data channel of a Plot, drawn as a line through its points in the order they were added,
  /// against the plot's first X and first Y axis.
  /// <para>
  /// Points come in through AddXY with x not decreasing (a running time).
  /// </para>
  /// </summary>
  [Description("")]
  public class PlotChannelTrace : PlotObject {

    private List<double> m_X = new List<double>();
    private List<double> m_Y = new List<double>();
    private Color m_Color;

    public PlotChannelTrace() {
      this.DoCreate();
    }

    #region Color

    private bool ShouldSerializeColor() {
      return PropertyShouldSerialize("Color");
    }

    private void ResetColor() {
      PropertyReset("Color");
    }

    /// <summary>
    /// The colour of the line and of the channel's legend entry. A channel whose Color is not set
    /// (Empty) takes a colour of its own from the plot by its place in Channels, so channels added
    /// at run time can be told apart. While a default is read, the raw field is returned, so the
    /// recorded default stays Empty.
    /// </summary>
    [Description(""), Category("Solvonex")]
    public new Color Color {
      get {
        if(!GettingDefault && m_Color.IsEmpty && this.Plot != null)
          return this.Plot.ChannelColorAuto(this);
        return m_Color;
      }
      set {
        PropertyUpdateDefault("Color", value);
        if(m_Color != value) {
          m_Color = value;
          DoPropertyChange(this, "Color");
        }
      }
    }

    #endregion

    #region Data

    /// <summary>
    /// Adds a point and returns its index. The plot's X axis
    /// follows the newest x and the plot repaints when it is next idle.
    /// </summary>
    public int AddXY(double x, double y) {
      m_X.Add(x);
      m_Y.Add(y);
      if(this.Plot != null)
        this.Plot.ChannelDataAdded(x);
      return m_X.Count - 1;
    }

    /// <summary>
    /// The index of the first point whose x is not below the given x (x values do not decrease).
    /// </summary>
    private int IndexAtX(double x) {
      int Lo = 0, Hi = m_X.Count;
      while(Lo < Hi) {
        int Mid = (Lo + Hi) / 2;
        if(m_X[Mid] < x)
          Lo = Mid + 1;
        else
          Hi = Mid;
      }
      return Lo;
    }

    #endregion

    #region Drawing

    /// <summary>
    /// Far-off pixel positions are held to this distance, as GDI+ fails on huge coordinates.
    /// </summary>
    private const float PixelLimit = 100000f;

    private static float Limit(double value) {
      return (float)Math.Max(-PixelLimit, Math.Min(PixelLimit, value));
    }

    /// <summary>
    /// Draws the points inside the x range of xAxis, plus one on each side so the line runs to
    /// the edges, mapped through both axes into view. Points that are not finite break the line.
    /// </summary>
    internal void Draw(PaintArgs p, RectangleF view, PlotAxis xAxis, PlotAxis yAxis) {
      if(m_X.Count == 0 || xAxis.Span <= 0 || yAxis.Span <= 0)
        return;
      int First = Math.Max(0, IndexAtX(xAxis.Min) - 1);
      int Last = Math.Min(m_X.Count - 1, IndexAtX(xAxis.Min + xAxis.Span));
      double ScaleX = view.Width / xAxis.Span;
      double ScaleY = view.Height / yAxis.Span;
      Pen Pen = p.Pen(this.Color);

      List<PointF> Line = new List<PointF>();
      for(int i = First; i <= Last + 1; i++) {
        bool Valid = i <= Last && !double.IsNaN(m_X[i]) && !double.IsInfinity(m_X[i])
          && !double.IsNaN(m_Y[i]) && !double.IsInfinity(m_Y[i]);
        if(Valid) {
          Line.Add(new PointF(Limit(view.Left + (m_X[i] - xAxis.Min) * ScaleX),
            Limit(view.Bottom - (m_Y[i] - yAxis.Min) * ScaleY)));
          continue;
        }
        if(Line.Count > 1)
          p.Graphics.DrawLines(Pen, Line.ToArray());
        else if(Line.Count == 1)
          p.Graphics.FillRectangle(p.Brush(this.Color), Line[0].X - 1, Line[0].Y - 1, 2, 2);
        Line.Clear();
      }
    }

    #endregion
  }
}
