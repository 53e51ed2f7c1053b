namespace Solvonex.Classes {

  using System.Drawing;

  /// <summary>
  /// Source of the inherited ("ambient") appearance of sub-objects: a sub-object whose Font is null
  /// or whose ForeColor, BackColor or Color is Empty reads the owner's value instead.
  /// </summary>
  public interface IAmbientOwner {
    Font Font { get; }
    Color ForeColor { get; }
    Color BackColor { get; }
    Color Color { get; }
    Color CustomColor1 { get; }
    Color CustomColor2 { get; }
    Color CustomColor3 { get; }
  }
}
