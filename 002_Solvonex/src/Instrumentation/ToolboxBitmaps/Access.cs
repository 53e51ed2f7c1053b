namespace Solvonex.Instrumentation.ToolboxBitmaps {

  /// <summary>
  /// Anchor of the toolbox images: ToolboxBitmapAttribute(typeof(Access), "X.bmp") loads the
  /// embedded resource "Solvonex.Instrumentation.ToolboxBitmaps.X.bmp" from this folder.
  /// </summary>
  public sealed class Access {

    private Access() {
    }
  }
}
