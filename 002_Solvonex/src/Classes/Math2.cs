namespace Solvonex.Classes {

  using System;
  using System.Drawing;

  /// <summary>
  /// Angle and number helpers. Angles are in degrees, 0 at three o'clock and increasing
  /// counter-clockwise on the screen (the same convention as PaintArgs).
  /// </summary>
  public static class Math2 {

    /// <summary>
    /// Radians to degrees.
    /// </summary>
    public static double ToAngle(double radians) {
      return radians * 180.0 / Math.PI;
    }

    /// <summary>
    /// The angle, 0 up to 360, of the point (x, y) seen from center. Screen y grows downward, so a
    /// point straight above the centre is at 90.
    /// </summary>
    public static double PointToAngle(Point center, int x, int y) {
      double Angle = ToAngle(Math.Atan2(center.Y - y, x - center.X));
      if(Angle < 0)
        Angle += 360.0;
      return Angle;
    }

    /// <summary>
    /// The point at radius from center in the direction angle.
    /// </summary>
    public static PointF ToRotatedPoint(double angle, double radius, Point center) {
      double Radians = angle * Math.PI / 180.0;
      return new PointF((float)(center.X + radius * Math.Cos(Radians)), (float)(center.Y - radius * Math.Sin(Radians)));
    }

    /// <summary>
    /// The fractional part: 12.75 gives 0.75, -1.25 gives -0.25.
    /// </summary>
    public static double Fraction(double value) {
      return value - Math.Truncate(value);
    }
  }
}
