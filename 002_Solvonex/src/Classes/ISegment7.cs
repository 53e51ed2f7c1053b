namespace Solvonex.Classes {

  using Solvonex.Types;

  /// <summary>
  /// The glyph of one seven-segment cell.
  /// </summary>
  public interface ISegment7 : ISubClassBase {
    /// <summary>
    /// The natural size of one cell for the current Size and Separation; DecimalPoint and Colon
    /// cells are narrow.
    /// </summary>
    System.Drawing.Size GetRequiredSize(Segment7Character character);
    /// <summary>
    /// Draws the character scaled into p.DrawRectangle, lit segments in p.Color.
    /// </summary>
    void Draw(PaintArgs p, Segment7Character character);
  }
}
