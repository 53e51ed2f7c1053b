namespace Solvonex.Classes {

  using System.Drawing;

  /// <summary>
  /// Lays out and draws a text in a rectangle, and measures the size it needs.
  /// </summary>
  public interface ITextLayoutBase {
    void Draw(Graphics g, Font font, Brush brush, string text, RectangleF rect);
    Size GetRequiredSize(string text, Font font, Graphics g);
  }
}
