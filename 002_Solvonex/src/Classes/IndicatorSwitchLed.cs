/*
 * Holds the appearance settings of a switch LED indicator: its height, its quad-side alignment and
 * its offset and side margins, all edited through IndicatorSwitchLedEditorPlugIn under the title
 * "Indicator". Each property has a matching ShouldSerialize and Reset method, which the designer
 * finds by name and which pass the property name as a string to the base class.
 */
namespace Solvonex.Classes {
  using System.ComponentModel;
  using Solvonex.Types;
  using Solvonex.Design;

  [DefaultProperty("Height"),
  Description("Contains the properties that control the appearance for the indicator.")]
  public sealed class IndicatorSwitchLed : Indicator {

    private AlignmentQuadSide m_Alignment;
    private int m_Height, m_MarginOffset, m_MarginSides;

    /// <summary>
    /// Until they are assigned, the fields keep their type defaults: zero for the integers and the
    /// zero value of AlignmentQuadSide.
    /// </summary>
    public IndicatorSwitchLed() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new IndicatorSwitchLedEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Indicator";
    }

    /// <summary>
    /// Both overrides only defer to the base class and add no objects or defaults of their own.
    /// </summary>
    protected override void CreateObjects() {
      base.CreateObjects();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
    }

    #region Height

    /// <summary>
    /// The string literal must match the property name here and in the setter, because the compiler
    /// does not check it.
    /// </summary>
    private bool ShouldSerializeHeight() {
      return this.PropertyShouldSerialize("Height");
    }

    private void ResetHeight() {
      this.PropertyReset("Height");
    }

    [Description("Specifies the indicator height in pixels."),
    RefreshProperties(RefreshProperties.All)]
    public int Height {
      get { return m_Height; }
      set {
        // Every assigned value goes to PropertyUpdateDefault, even an unchanged one, before the
        // comparison; only a real change is stored and reported as "Height". Alignment,
        // MarginOffset and MarginSides follow the same order.
        this.PropertyUpdateDefault("Height", value);
        if(Height != value) {
          m_Height = value; this.DoPropertyChange(this, "Height");
        }
      }
    }

    #endregion

    #region Alignment

    private bool ShouldSerializeAlignment() {
      return this.PropertyShouldSerialize("Alignment");
    }

    private void ResetAlignment() {
      this.PropertyReset("Alignment");
    }

    [RefreshProperties(RefreshProperties.All),
    Description("Indicates the indicators alignment position.")]
    public AlignmentQuadSide Alignment {
      get { return m_Alignment; }
      set {
        this.PropertyUpdateDefault("Alignment", value);
        if(Alignment != value) {
          m_Alignment = value;
          this.DoPropertyChange(this, "Alignment");
        }
      }
    }

    #endregion

    #region MarginOffset

    private bool ShouldSerializeMarginOffset() {
      return this.PropertyShouldSerialize("MarginOffset");
    }

    private void ResetMarginOffset() {
      this.PropertyReset("MarginOffset");
    }

    [Description("Specifies the indicator's offset margin."),
    RefreshProperties(RefreshProperties.All)]
    public int MarginOffset {
      get { return m_MarginOffset; }
      set {
        this.PropertyUpdateDefault("MarginOffset", value);
        if(MarginOffset != value) {
          m_MarginOffset = value;
          this.DoPropertyChange(this, "MarginOffset");
        }
      }
    }

    #endregion

    #region MarginSides

    private bool ShouldSerializeMarginSides() {
      return this.PropertyShouldSerialize("MarginSides");
    }

    private void ResetMarginSides() {
      this.PropertyReset("MarginSides");
    }

    [Description("Specifies the indicator's side margins."),
    RefreshProperties(RefreshProperties.All)]
    public int MarginSides {
      get { return m_MarginSides; }
      set {
        this.PropertyUpdateDefault("MarginSides", value);
        if(MarginSides != value) {
          m_MarginSides = value;
          this.DoPropertyChange(this, "MarginSides");
        }
      }
    }

    #endregion
  }
}
