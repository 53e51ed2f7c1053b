namespace Solvonex.Classes {

  /// <summary>
  /// The outline drawn around a display's inner area.
  /// </summary>
  public interface IOutline : ISubClassBase {
    void Draw(PaintArgs p);
  }
}
