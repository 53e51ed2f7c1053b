namespace Solvonex.Classes {

  using System.Drawing;

  /// <summary>
  /// What every scale display does: Generate lays the scale out for the given paint arguments,
  /// Draw draws the ticks, labels and lines of that layout, and ValueClamped limits a value to the
  /// display's range.
  /// </summary>
  public interface IScaleDisplay : ISubClassBase {
    void Generate(PaintArgs p);
    void Draw(PaintArgs p);
    double ValueClamped(double value);
  }

  /// <summary>
  /// A scale laid round CenterPoint: the ticks start Margin outside Radius, and Generate stores the
  /// size the drawing needs round the centre in RequiredSize.
  /// </summary>
  public interface IScaleDisplayAngular : IScaleDisplay {
    Point CenterPoint { get; set; }
    int Radius { get; set; }
    float HubRadius { get; set; }
    ScaleRangeAngular Range { get; set; }
    ScaleTickMajor TickMajor { get; }
    Size RequiredSize { get; }
  }

  /// <summary>
  /// A straight vertical scale: the range lies between the bounds ends (pixels), ticks and labels
  /// are drawn only between the clip ends, and EdgeRef is the x of the scale's base line.
  /// </summary>
  public interface IScaleDisplayLinear : IScaleDisplay {
    ScaleRangeLinear Range { get; set; }
    int EdgeRef { get; set; }
    int Margin { get; }
    int MaxWidth { get; }
    int PixelsLow { get; }
    int PixelsHigh { get; }
    int PixelsSpan { get; }
    void SetClipEnds(int low, int high);
    void SetBoundsEnds(int low, int high);
    float ValueToPixels(double value);
    double PixelsToValue(int pixels);
    void DrawColorBar(PaintArgs p, double start, double stop, Color color);
  }
}
