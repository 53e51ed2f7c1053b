namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Globalization;

  using Solvonex.Types;

  /// <summary>
  /// Turns a double into text: Style picks the notation and whether UnitsText follows, Precision
  /// and PrecisionStyle the digits after the decimal point. The text uses the current culture.
  /// </summary>
  [DefaultProperty("Style")]
  public class TextFormatDoubleAll : SubClassBase {

    private TextFormatDoubleStyle m_Style;
    private PrecisionStyle m_PrecisionStyle;
    private int m_Precision;
    private string m_UnitsText;
    private string m_DateTimeFormat;

    public TextFormatDoubleAll() {
      this.DoCreate();
    }

    #region Style

    private bool ShouldSerializeStyle() {
      return this.PropertyShouldSerialize("Style");
    }

    private void ResetStyle() {
      this.PropertyReset("Style");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public TextFormatDoubleStyle Style {
      get { return m_Style; }
      set {
        this.PropertyUpdateDefault("Style", value);
        if(this.Style != value) {
          m_Style = value;
          this.DoPropertyChange(this, "Style");
        }
      }
    }

    #endregion

    #region PrecisionStyle

    private bool ShouldSerializePrecisionStyle() {
      return this.PropertyShouldSerialize("PrecisionStyle");
    }

    private void ResetPrecisionStyle() {
      this.PropertyReset("PrecisionStyle");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public PrecisionStyle PrecisionStyle {
      get { return m_PrecisionStyle; }
      set {
        this.PropertyUpdateDefault("PrecisionStyle", value);
        if(this.PrecisionStyle != value) {
          m_PrecisionStyle = value;
          this.DoPropertyChange(this, "PrecisionStyle");
        }
      }
    }

    #endregion

    #region Precision

    private bool ShouldSerializePrecision() {
      return this.PropertyShouldSerialize("Precision");
    }

    private void ResetPrecision() {
      this.PropertyReset("Precision");
    }

    /// <summary>
    /// Decimal places for the PrecisionStyles Fixed, Places and MaxDecimalPlaces.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Precision {
      get { return m_Precision; }
      set {
        this.PropertyUpdateDefault("Precision", value);
        if(this.Precision != value) {
          m_Precision = value;
          this.DoPropertyChange(this, "Precision");
        }
      }
    }

    #endregion

    #region UnitsText

    private bool ShouldSerializeUnitsText() {
      return this.PropertyShouldSerialize("UnitsText");
    }

    private void ResetUnitsText() {
      this.PropertyReset("UnitsText");
    }

    /// <summary>
    /// Appended to the number as it is, so a separating space belongs in the units (" V").
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public string UnitsText {
      get { return m_UnitsText; }
      set {
        this.PropertyUpdateDefault("UnitsText", value);
        if(this.UnitsText != value) {
          m_UnitsText = value;
          this.DoPropertyChange(this, "UnitsText");
        }
      }
    }

    #endregion

    #region DateTimeFormat

    private bool ShouldSerializeDateTimeFormat() {
      return this.PropertyShouldSerialize("DateTimeFormat");
    }

    private void ResetDateTimeFormat() {
      this.PropertyReset("DateTimeFormat");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public string DateTimeFormat {
      get { return m_DateTimeFormat; }
      set {
        this.PropertyUpdateDefault("DateTimeFormat", value);
        if(this.DateTimeFormat != value) {
          m_DateTimeFormat = value;
          this.DoPropertyChange(this, "DateTimeFormat");
        }
      }
    }

    #endregion

    #region Formatting

    /// <summary>
    /// The text of value in the current Style. Examples with Precision 3: Fixed/Places give
    /// "12.500", MaxDecimalPlaces gives "12.5"; Style Auto shows 1234567 as "1.235E+006" where
    /// Style Fixed shows "1234567.000"; Style Double shows 12.5 as "12.5".
    /// </summary>
    public string GetText(double value) {
      CultureInfo Culture = CultureInfo.CurrentCulture;
      string Text;

      switch(this.Style) {
        case TextFormatDoubleStyle.All:
        case TextFormatDoubleStyle.AllWithUnits:
          // Every significant digit; 15 keeps binary noise such as 0.30000000000000004 out.
          Text = value.ToString("G15", Culture);
          break;
        case TextFormatDoubleStyle.Fixed:
          Text = FormatNumber(value, false, Culture);
          break;
        case TextFormatDoubleStyle.Auto:
          double Magnitude = Math.Abs(value);
          Text = FormatNumber(value, Magnitude != 0 && (Magnitude < 1E-3 || Magnitude >= 1E6) && !double.IsInfinity(value), Culture);
          break;
        default: // Double and GENERAL
          if(this.PrecisionStyle == PrecisionStyle.Unformatted)
            Text = value.ToString("R", Culture);
          else if(this.PrecisionStyle == PrecisionStyle.Auto)
            Text = value.ToString("G15", Culture);
          else
            Text = Math.Round(value, this.Places, MidpointRounding.AwayFromZero).ToString("G15", Culture);
          break;
      }

      if(this.Style != TextFormatDoubleStyle.All && this.UnitsText != null)
        Text += this.UnitsText;
      return Text;
    }

    /// <summary>
    /// Fixed-point or scientific text under the PrecisionStyle. MaxDecimalPlaces makes the
    /// decimals optional digits, so trailing zeros are dropped; Auto and Unformatted allow 15.
    /// </summary>
    private string FormatNumber(double value, bool scientific, CultureInfo culture) {
      string Exponent = scientific ? "E+000" : "";
      switch(this.PrecisionStyle) {
        case PrecisionStyle.MaxDecimalPlaces:
          return value.ToString("0." + new string('#', this.Places) + Exponent, culture);
        case PrecisionStyle.Auto:
        case PrecisionStyle.Unformatted:
          return value.ToString("0." + new string('#', 15) + Exponent, culture);
        default: // Fixed and Places
          return value.ToString((scientific ? "E" : "F") + this.Places.ToString(CultureInfo.InvariantCulture), culture);
      }
    }

    /// <summary>
    /// Precision limited to the 0..15 decimals a double can show.
    /// </summary>
    private int Places {
      get { return Math.Max(0, Math.Min(this.Precision, 15)); }
    }

    #endregion
  }
}
