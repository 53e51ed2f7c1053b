namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Globalization;

  using Solvonex.Types;

  /// <summary>
  /// Turns a whole number into text in the base Style names (decimal, hexadecimal, octal or
  /// binary) and back. FixedLength pads the digits with leading zeros; 0 leaves the length free.
  /// </summary>
  [DefaultProperty("Style")]
  public class TextFormatInteger : SubClassBase {

    private TextFormatIntegerStyle m_Style;
    private int m_FixedLength;

    public TextFormatInteger() {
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
    public TextFormatIntegerStyle Style {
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

    #region FixedLength

    private bool ShouldSerializeFixedLength() {
      return this.PropertyShouldSerialize("FixedLength");
    }

    private void ResetFixedLength() {
      this.PropertyReset("FixedLength");
    }

    /// <summary>
    /// Minimum number of digits; shorter numbers get leading zeros. 0 means no minimum.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int FixedLength {
      get { return m_FixedLength; }
      set {
        this.PropertyUpdateDefault("FixedLength", value);
        if(this.FixedLength != value) {
          m_FixedLength = value;
          this.DoPropertyChange(this, "FixedLength");
        }
      }
    }

    #endregion

    #region Conversion

    /// <summary>
    /// The text of value in Style, with at least FixedLength digits. Example: 255 in Hex with
    /// FixedLength 4 gives "00FF"; -5 in Decimal with FixedLength 3 gives "-005".
    /// </summary>
    public string GetText(long value) {
      return ToString(value, this.Style, this.FixedLength, LeadingStyle.Zero);
    }

    /// <summary>
    /// The number that text shows in Style, the counterpart of GetText. A leading '-' negates in
    /// every base; letters of hexadecimal digits may be in either case. Text that is not a number
    /// in Style throws a FormatException, as the framework's parsers do.
    /// </summary>
    public long GetValue(string text) {
      int Base = GetBase(this.Style);
      string Digits = text.Trim();
      if(Base == 10)
        return long.Parse(Digits, NumberStyles.Integer, CultureInfo.CurrentCulture);
      bool Negative = Digits.StartsWith("-");
      if(Negative)
        Digits = Digits.Substring(1);
      long Value = Convert.ToInt64(Digits, Base);
      return Negative ? -Value : Value;
    }

    /// <summary>
    /// The digits of value in style, padded on the left to at least length characters with
    /// spaces (LeadingStyle Space/Blank) or zeros (Zero). A negative value is written as '-' and
    /// its magnitude's digits; with zeros the sign stays in front ("-0005"). A longer text is not
    /// cut. Hexadecimal letters are upper case. Example: 5 in Binary, length 6, Space gives
    /// "   101".
    /// </summary>
    public static string ToString(long value, TextFormatIntegerStyle style, int length, LeadingStyle leadingStyle) {
      int Base = GetBase(style);
      // The magnitude is taken as unsigned, so long.MinValue has digits too.
      ulong Magnitude = value < 0 ? (ulong)(-(value + 1)) + 1 : (ulong)value;
      string Digits;
      if(Base == 10)
        Digits = Magnitude.ToString(CultureInfo.InvariantCulture);
      else {
        Digits = "";
        do {
          Digits = "0123456789ABCDEF"[(int)(Magnitude % (ulong)Base)] + Digits;
          Magnitude /= (ulong)Base;
        } while(Magnitude != 0);
      }

      string Sign = value < 0 ? "-" : "";
      int Pad = length - Sign.Length - Digits.Length;
      if(Pad <= 0)
        return Sign + Digits;
      if(leadingStyle == LeadingStyle.Zero)
        return Sign + new string('0', Pad) + Digits;
      return new string(' ', Pad) + Sign + Digits;
    }

    private static int GetBase(TextFormatIntegerStyle style) {
      switch(style) {
        case TextFormatIntegerStyle.Hex: return 16;
        case TextFormatIntegerStyle.Octal: return 8;
        case TextFormatIntegerStyle.Binary: return 2;
        default: return 10;
      }
    }

    #endregion
  }
}
