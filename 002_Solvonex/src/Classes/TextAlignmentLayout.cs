namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;

  /// <summary>
  /// Alignment of a text along one direction (horizontal or vertical) of its rectangle, and the
  /// margin kept free at the side the text is aligned to.
  /// </summary>
  [DefaultProperty("Style")]
  public class TextAlignmentLayout : SubClassBase {

    private StringAlignment m_Style;
    private double m_Margin;

    public TextAlignmentLayout() {
      this.DoCreate();
    }

    #region Style

    private bool ShouldSerializeStyle() {
      return this.PropertyShouldSerialize("Style");
    }

    private void ResetStyle() {
      this.PropertyReset("Style");
    }

    /// <summary>
    /// Near (left or top), Center or Far (right or bottom).
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public StringAlignment Style {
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

    #region Margin

    private bool ShouldSerializeMargin() {
      return this.PropertyShouldSerialize("Margin");
    }

    private void ResetMargin() {
      this.PropertyReset("Margin");
    }

    /// <summary>
    /// Space kept free at the aligned side, in character widths (the width of "0" in the font
    /// drawn). A centred text keeps no margin.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double Margin {
      get { return m_Margin; }
      set {
        this.PropertyUpdateDefault("Margin", value);
        if(this.Margin != value) {
          m_Margin = value;
          this.DoPropertyChange(this, "Margin");
        }
      }
    }

    #endregion
  }
}
