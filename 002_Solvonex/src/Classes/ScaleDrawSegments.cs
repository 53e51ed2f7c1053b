namespace Solvonex.Classes {

  using System.Drawing;

  /// <summary>
  /// Lays a LedBar's segments over its scale range. Segment i of n (counted from the Min end, at
  /// the bottom unless the range is reversed) starts at the value Min + Span * i / n, lights when
  /// the value is above that start, and takes the colour of the colour section holding the start,
  /// or the segments' Color.
  /// </summary>
  public class ScaleDrawSegments {

    public ScaleDrawSegments() {
    }

    public void Draw(PaintArgs p, SegmentsLedBar segments, ScaleRangeLinear range, ColorSectionCollection sections, double value) {
      int Count = segments.CountDesired;
      if(Count < 1 || segments.Thickness < 1)
        return;
      int Pitch = segments.Thickness + segments.Separation;
      float Left = p.Left + (p.Width - segments.Width) / 2f;
      for(int i = 0; i < Count; i++) {
        double ValueStart = range.Min + range.Span * i / Count;
        float Top = range.Reverse ? p.Top + i * Pitch : p.Bottom - i * Pitch - segments.Thickness;
        p.Color = sections.GetColor(ValueStart, segments.Color);
        ((ISegmentsLedBar)segments).Draw(p, value > ValueStart, new RectangleF(Left, Top, segments.Width, segments.Thickness));
      }
      p.Reset();
    }
  }
}
