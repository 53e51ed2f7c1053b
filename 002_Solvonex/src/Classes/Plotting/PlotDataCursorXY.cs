namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;
  using System.Globalization;

  #region PlotPen

  /// <summary>
  /// A line colour: Color (from SubClassBase), black by default.
  /// </summary>
  [Description("")]
  public class PlotPen : SubClassBase {

    public PlotPen() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.Color = Color.Black;
    }
  }

  #endregion

  #region PlotFill

  /// <summary>
  /// A filled box: Color (from SubClassBase) fills it, the tooltip colour by default, and Pen
  /// outlines it and writes its text.
  /// </summary>
  [Description("")]
  public class PlotFill : SubClassBase {

    private PlotPen m_Pen;

    public PlotFill() {
      this.DoCreate();
    }

    protected override void CreateObjects() {
      base.CreateObjects();
      m_Pen = new PlotPen();
      AddSubClass(m_Pen);
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.Color = SystemColors.Info;
    }

    private bool ShouldSerializePen() {
      return ((ISubClassBase)Pen).ShouldSerialize();
    }

    private void ResetPen() {
      ((ISubClassBase)Pen).ResetToDefault();
    }

    [Description(""), Category("Solvonex"),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public PlotPen Pen {
      get { return m_Pen; }
    }
  }

  #endregion

  #region PlotHint

  /// <summary>
  /// The small box beside a data cursor that shows the values under it, drawn as Fill in Font
  /// (null follows the plot).
  /// </summary>
  [Description("")]
  public class PlotHint : SubClassBase {

    private PlotFill m_Fill;

    public PlotHint() {
      this.DoCreate();
    }

    protected override void CreateObjects() {
      base.CreateObjects();
      m_Fill = new PlotFill();
      AddSubClass(m_Fill);
    }

    private bool ShouldSerializeFill() {
      return ((ISubClassBase)Fill).ShouldSerialize();
    }

    private void ResetFill() {
      ((ISubClassBase)Fill).ResetToDefault();
    }

    [Description(""), Category("Solvonex"),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public PlotFill Fill {
      get { return m_Fill; }
    }

    /// <summary>
    /// Draws text in a box whose top-left corner is at the point, moved left or up where it
    /// would leave the view.
    /// </summary>
    internal void Draw(PaintArgs p, RectangleF view, PointF at, string text) {
      Graphics g = p.Graphics;
      SizeF Size = g.MeasureString(text, this.Font);
      RectangleF Box = new RectangleF(at.X + 8, at.Y + 8, Size.Width + 4, Size.Height + 2);
      if(Box.Right > view.Right)
        Box.X = at.X - 8 - Box.Width;
      if(Box.Bottom > view.Bottom)
        Box.Y = at.Y - 8 - Box.Height;
      g.FillRectangle(p.Brush(Fill.Color), Box);
      g.DrawRectangle(p.Pen(Fill.Pen.Color), Box.X, Box.Y, Box.Width, Box.Height);
      g.DrawString(text, this.Font, p.Brush(Fill.Pen.Color), Box.X + 2, Box.Y + 1);
    }
  }

  #endregion

  #region PlotDataCursorXY

  /// <summary>
  /// A cross-hair in Color (white by default) that follows the mouse over the data view, with a
  /// Hint giving the x and y under it on the plot's first X and Y axis. It shows only while the
  /// mouse is over the data view.
  /// </summary>
  [Description("")]
  public class PlotDataCursorXY : PlotObject {

    private PlotHint m_Hint;

    public PlotDataCursorXY() {
      this.DoCreate();
    }

    protected override void CreateObjects() {
      base.CreateObjects();
      m_Hint = new PlotHint();
      AddSubClass(m_Hint);
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.Color = Color.White;
    }

    private bool ShouldSerializeHint() {
      return ((ISubClassBase)Hint).ShouldSerialize();
    }

    private void ResetHint() {
      ((ISubClassBase)Hint).ResetToDefault();
    }

    [Description(""), Category("Solvonex"),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public PlotHint Hint {
      get { return m_Hint; }
    }

    /// <summary>
    /// Draws the cross-hair through the point across the view, and the hint with the axis values
    /// at the point.
    /// </summary>
    internal void Draw(PaintArgs p, RectangleF view, PointF at, PlotAxis xAxis, PlotAxis yAxis) {
      Pen Pen = p.Pen(this.Color);
      p.Graphics.DrawLine(Pen, view.Left, at.Y, view.Right, at.Y);
      p.Graphics.DrawLine(Pen, at.X, view.Top, at.X, view.Bottom);
      if(xAxis == null || yAxis == null)
        return;
      double X = xAxis.Min + (at.X - view.Left) / view.Width * xAxis.Span;
      double Y = yAxis.Min + (view.Bottom - at.Y) / view.Height * yAxis.Span;
      Hint.Draw(p, view, at, string.Format(CultureInfo.CurrentCulture, "{0:G4}, {1:G4}", X, Y));
    }
  }

  #endregion
}
