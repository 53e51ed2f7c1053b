namespace Solvonex.Classes {

  /// <summary>
  /// Shared constants.
  /// </summary>
  public static class Const {

    public const string EmptyString = "";
  }
}
