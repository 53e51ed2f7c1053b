/*
 * Holds the settings of an Odometer's whole row of digit cells, the cell total in Count and the
 * frame and separator colour in BorderColor, on top of what OdometerDigit supplies. Both setters
 * pass every assignment to PropertyUpdateDefault and call DoPropertyChange only on a real change.
 */
namespace Solvonex.Classes {
  using System.Drawing;
  using System.ComponentModel;
  using Solvonex.Design;

  /// <summary>
  /// The digit cells of an Odometer: Count is the total number of cells, the rightmost
  /// Tenths.Count of them showing the fraction. BorderColor draws the frame and the lines between
  /// the cells.
  /// </summary>
  [Description("Contains the properties that control the digits.")]
  public class OdometerDigits : OdometerDigit {

    private int m_Count;
    private Color m_BorderColor;

    public OdometerDigits() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new OdometerDigitsEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Digits";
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
      // Count is stored as given, with no range check here; zero or negative values pass through
      // unchanged.
      set {
        this.PropertyUpdateDefault("Count", value);
        if(Count != value) {
          m_Count = value; this.DoPropertyChange(this, "Count");
        }
      }
    }

    #endregion

    #region BorderColor

    private bool ShouldSerializeBorderColor() {
      return this.PropertyShouldSerialize("BorderColor");
    }

    private void ResetBorderColor() {
      this.PropertyReset("BorderColor");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color BorderColor {
      get { return m_BorderColor; }
      set {
        this.PropertyUpdateDefault("BorderColor", value);
        // Color's != compares known-colour identity as well as ARGB, so a named colour and the
        // same ARGB value count as different and still raise DoPropertyChange.
        if(BorderColor != value) {
          m_BorderColor = value; this.DoPropertyChange(this, "BorderColor");
        }
      }
    }

    #endregion
  }
}
