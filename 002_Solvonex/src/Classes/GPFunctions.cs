namespace Solvonex.Classes {

  using System.Drawing;
  using System.Reflection;

  /// <summary>
  /// General-purpose helpers shared by the controls and their sub-objects.
  /// </summary>
  public static class GPFunctions {

    /// <summary>
    /// Two fonts are equal when both are null or both describe the same font.
    /// </summary>
    public static bool Equals(Font a, Font b) {
      if(a == null || b == null)
        return a == b;
      return a.Equals(b);
    }

    /// <summary>
    /// The public property of that name, taken from the most derived class that declares it, so a
    /// property re-declared with "new" (KnobBody.Color, OdometerDigit.ForeColor) is found once.
    /// </summary>
    internal static PropertyInfo GetProperty(object value, string propertyName) {
      for(System.Type T = value.GetType(); T != null; T = T.BaseType) {
        PropertyInfo P = T.GetProperty(propertyName, BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly);
        if(P != null)
          return P;
      }
      return null;
    }
  }
}
