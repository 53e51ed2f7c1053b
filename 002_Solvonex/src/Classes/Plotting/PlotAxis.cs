namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;
  using System.Globalization;

  #region PlotAxisTitle

  /// <summary>
  /// The caption of an axis, drawn along it in Font (null follows the plot).
  /// </summary>
  [Description("")]
  public class PlotAxisTitle : SubClassBase {

    private string m_Text;

    public PlotAxisTitle() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.Text = "";
    }

    private bool ShouldSerializeText() {
      return PropertyShouldSerialize("Text");
    }

    private void ResetText() {
      PropertyReset("Text");
    }

    [Description(""), Category("Solvonex")]
    public string Text {
      get { return m_Text; }
      set {
        PropertyUpdateDefault("Text", value);
        if(m_Text != value) {
          m_Text = value;
          DoPropertyChange(this, "Text");
        }
      }
    }
  }

  #endregion

  #region PlotAxis

  /// <summary>
  /// Base of the X and Y axes: the range Min to Min + Span held in ScaleRange (Min and Span on the
  /// axis are the same values), major ticks with value labels, and a title, all drawn in Color
  /// and Font (Empty and null follow the plot's ForeColor and Font). Layer is kept for the
  /// designer; the plot draws the axes before the data.
  /// </summary>
  public abstract class PlotAxis : PlotDockObject {

    /// <summary>
    /// Length of a major tick and the gap between tick, label and title, in pixels.
    /// </summary>
    internal const int TickLength = 5;
    internal const int Gap = 2;

    private ScaleRangeLinear m_ScaleRange;
    private PlotAxisTitle m_Title;
    private int m_Layer;

    protected override void CreateObjects() {
      base.CreateObjects();
      m_ScaleRange = new ScaleRangeLinear();
      AddSubClass(m_ScaleRange);
      m_Title = new PlotAxisTitle();
      AddSubClass(m_Title);
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.Layer = 0;
      ScaleRange.Min = 0.0;
      ScaleRange.Span = 100.0;
      ScaleRange.Reverse = false;
    }

    #region ScaleRange

    private bool ShouldSerializeScaleRange() {
      return ((ISubClassBase)ScaleRange).ShouldSerialize();
    }

    private void ResetScaleRange() {
      ((ISubClassBase)ScaleRange).ResetToDefault();
    }

    [Description(""), Category("Solvonex"),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ScaleRangeLinear ScaleRange {
      get { return m_ScaleRange; }
    }

    /// <summary>
    /// ScaleRange.Min.
    /// </summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public double Min {
      get { return m_ScaleRange.Min; }
      set { m_ScaleRange.Min = value; }
    }

    /// <summary>
    /// ScaleRange.Span.
    /// </summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public double Span {
      get { return m_ScaleRange.Span; }
      set { m_ScaleRange.Span = value; }
    }

    #endregion

    #region Title

    private bool ShouldSerializeTitle() {
      return ((ISubClassBase)Title).ShouldSerialize();
    }

    private void ResetTitle() {
      ((ISubClassBase)Title).ResetToDefault();
    }

    [Description(""), Category("Solvonex"),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public PlotAxisTitle Title {
      get { return m_Title; }
    }

    #endregion

    #region Layer

    private bool ShouldSerializeLayer() {
      return PropertyShouldSerialize("Layer");
    }

    private void ResetLayer() {
      PropertyReset("Layer");
    }

    [Description(""), Category("Solvonex")]
    public int Layer {
      get { return m_Layer; }
      set {
        PropertyUpdateDefault("Layer", value);
        if(m_Layer != value) {
          m_Layer = value;
          DoPropertyChange(this, "Layer");
        }
      }
    }

    #endregion

    #region Ticks and labels

    /// <summary>
    /// A tick step of 1, 2 or 5 times a power of ten that puts ticks at least minSpacing pixels
    /// apart over a length of pixels; 0 when the range or length is empty.
    /// </summary>
    internal double TickStep(float length, float minSpacing) {
      if(Span <= 0 || length <= 0 || minSpacing <= 0)
        return 0;
      double Raw = Span / Math.Max(1.0, Math.Floor(length / minSpacing));
      double Magnitude = Math.Pow(10, Math.Floor(Math.Log10(Raw)));
      double Fraction = Raw / Magnitude;
      double Nice = Fraction <= 1 ? 1 : Fraction <= 2 ? 2 : Fraction <= 5 ? 5 : 10;
      return Nice * Magnitude;
    }

    /// <summary>
    /// The tick values from Min to Min + Span at multiples of step.
    /// </summary>
    internal double[] TickValues(double step) {
      if(step <= 0)
        return new double[0];
      double First = Math.Ceiling(Min / step - 1e-9);
      int Count = (int)Math.Floor((Min + Span) / step + 1e-9) - (int)First + 1;
      Count = Math.Max(0, Math.Min(Count, 1000));
      double[] Values = new double[Count];
      for(int i = 0; i < Count; i++)
        Values[i] = (First + i) * step;
      return Values;
    }

    /// <summary>
    /// A tick label with as many decimals as the step needs ("0.5", "20", "-1.25").
    /// </summary>
    internal static string FormatValue(double value, double step) {
      int Decimals = Math.Max(0, (int)-Math.Floor(Math.Log10(step) + 1e-9));
      Decimals = Math.Min(Decimals, 15);
      if(Math.Abs(value) < step * 1e-6)
        value = 0;
      return value.ToString("F" + Decimals, CultureInfo.CurrentCulture);
    }

    /// <summary>
    /// The widest label of the ticks for the given step.
    /// </summary>
    internal float MaxLabelWidth(Graphics g, Font font, double step) {
      float W = 0;
      foreach(double V in TickValues(step))
        W = Math.Max(W, g.MeasureString(FormatValue(V, step), font).Width);
      return W;
    }

    /// <summary>
    /// The depth of the band the axis takes beside the data view, given the length it runs along.
    /// </summary>
    internal abstract float GetRequiredDepth(Graphics g, float length);

    /// <summary>
    /// Draws the axis in its band beside the data view.
    /// </summary>
    internal abstract void Draw(PaintArgs p, RectangleF band, RectangleF view);

    #endregion
  }

  #endregion

  #region PlotXAxis

  /// <summary>
  /// A horizontal axis below the data view: Min at the left, Min + Span at the right.
  /// </summary>
  [Description("")]
  public class PlotXAxis : PlotAxis {

    public PlotXAxis() {
      this.DoCreate();
    }

    /// <summary>
    /// Labels sit at least their own width plus 16 pixels apart.
    /// </summary>
    private double GetStep(Graphics g, float length) {
      double Step0 = TickStep(length, 50);
      if(Step0 <= 0)
        return 0;
      return TickStep(length, MaxLabelWidth(g, this.Font, Step0) + 16);
    }

    internal override float GetRequiredDepth(Graphics g, float length) {
      float H = TickLength + Gap + this.Font.GetHeight(g) + Gap;
      if(!string.IsNullOrEmpty(Title.Text))
        H += Title.Font.GetHeight(g) + Gap;
      return H;
    }

    internal override void Draw(PaintArgs p, RectangleF band, RectangleF view) {
      Graphics g = p.Graphics;
      Color C = this.Color;
      Pen Pen = p.Pen(C);
      Brush Brush = p.Brush(C);
      g.DrawLine(Pen, view.Left, band.Top, view.Right, band.Top);

      double Step = GetStep(g, view.Width);
      using(StringFormat Format = new StringFormat()) {
        Format.Alignment = StringAlignment.Center;
        foreach(double V in TickValues(Step)) {
          float X = view.Left + (float)((V - Min) / Span * view.Width);
          g.DrawLine(Pen, X, band.Top, X, band.Top + TickLength);
          g.DrawString(FormatValue(V, Step), this.Font, Brush, X, band.Top + TickLength + Gap, Format);
        }
        if(!string.IsNullOrEmpty(Title.Text)) {
          float Y = band.Top + TickLength + Gap + this.Font.GetHeight(g) + Gap;
          g.DrawString(Title.Text, Title.Font, Brush, view.Left + view.Width / 2, Y, Format);
        }
      }
    }
  }

  #endregion

  #region PlotYAxis

  /// <summary>
  /// A vertical axis left of the data view: Min at the bottom, Min + Span at the top, with the
  /// title turned to read upwards.
  /// </summary>
  [Description("")]
  public class PlotYAxis : PlotAxis {

    public PlotYAxis() {
      this.DoCreate();
    }

    /// <summary>
    /// Labels sit at least two and a half text lines apart.
    /// </summary>
    private double GetStep(Graphics g, float length) {
      return TickStep(length, this.Font.GetHeight(g) * 2.5f);
    }

    internal override float GetRequiredDepth(Graphics g, float length) {
      float W = TickLength + Gap + MaxLabelWidth(g, this.Font, GetStep(g, length)) + Gap;
      if(!string.IsNullOrEmpty(Title.Text))
        W += Title.Font.GetHeight(g) + Gap;
      return W;
    }

    internal override void Draw(PaintArgs p, RectangleF band, RectangleF view) {
      Graphics g = p.Graphics;
      Color C = this.Color;
      Pen Pen = p.Pen(C);
      Brush Brush = p.Brush(C);
      g.DrawLine(Pen, band.Right, view.Top, band.Right, view.Bottom);

      double Step = GetStep(g, view.Height);
      float Half = this.Font.GetHeight(g) / 2;
      using(StringFormat Format = new StringFormat()) {
        Format.Alignment = StringAlignment.Far;
        foreach(double V in TickValues(Step)) {
          float Y = view.Bottom - (float)((V - Min) / Span * view.Height);
          g.DrawLine(Pen, band.Right - TickLength, Y, band.Right, Y);
          g.DrawString(FormatValue(V, Step), this.Font, Brush, band.Right - TickLength - Gap, Y - Half, Format);
        }
        if(!string.IsNullOrEmpty(Title.Text)) {
          Format.Alignment = StringAlignment.Center;
          System.Drawing.Drawing2D.GraphicsState State = g.Save();
          g.TranslateTransform(band.Left + Gap, view.Top + view.Height / 2);
          g.RotateTransform(-90);
          g.DrawString(Title.Text, Title.Font, Brush, 0, 0, Format);
          g.Restore(State);
        }
      }
    }
  }

  #endregion
}
