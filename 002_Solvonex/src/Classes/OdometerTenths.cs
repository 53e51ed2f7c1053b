namespace Solvonex.Classes {
  using System.ComponentModel;
  using Solvonex.Design;

  /// <summary>
  /// The fraction cells of an Odometer: the value is shown multiplied by 10 to the power Count,
  /// and the rightmost Count digit cells take these colours.
  /// </summary>
  [Description("Contains the properties that control the tenths.")]
  public class OdometerTenths : OdometerDigit {

    private int m_Count;

    public OdometerTenths() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new OdometerTenthsEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Tenths";
    }

    #region Count

    private bool ShouldSerializeCount() {
      return this.PropertyShouldSerialize("Count");
    }

    private void ResetCount() {
      this.PropertyReset("Count");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Count {
      get { return m_Count; }
      set {
        this.PropertyUpdateDefault("Count", value);
        if(Count != value) {
          m_Count = value; this.DoPropertyChange(this, "Count");
        }
      }
    }

    #endregion
  }
}
