namespace Solvonex.Licensing {

  using System;
  using System.ComponentModel;

  /// <summary>
  /// The licence provider of the controls. It grants a licence in a designer (design-time usage)
  /// and refuses at run time by returning null, so LicenseManager.Validate throws a
  /// LicenseException there. No run-time licence or key exists.
  /// </summary>
  public class SolvonexLicenseProvider : LicenseProvider {

    public SolvonexLicenseProvider() {
    }

    public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions) {
      if(context != null && context.UsageMode == LicenseUsageMode.Designtime)
        return new DesigntimeLicense();
      return null;
    }

    /// <summary>
    /// The licence granted in a designer. It holds nothing to release.
    /// </summary>
    private sealed class DesigntimeLicense : License {

      public override string LicenseKey {
        get { return string.Empty; }
      }

      public override void Dispose() {
      }
    }
  }
}
