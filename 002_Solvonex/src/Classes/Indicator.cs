namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;

  /// <summary>
  /// The colours of a two-state indicator lamp: ColorActive when on, and when off ColorInactive,
  /// or with ColorInactiveAuto the off look of ColorActive (PaintArgs.ToOffColor), so that
  /// changing ColorActive changes both.
  /// </summary>
  [DefaultProperty("ColorActive"), Description("Contains the properties that control the appearance for the indicator.")]
  public class Indicator : SubClassBase {

    private Color m_ColorActive, m_ColorInactive;
    private bool m_ColorInactiveAuto;

    /// <summary>
    /// Derived indicators run DoCreate in their own constructors, once their fields exist.
    /// </summary>
    public Indicator() {
      if(this.GetType() == typeof(Indicator))
        this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new IndicatorEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Indicator";
    }

    /// <summary>
    /// The colour the lamp shows in the given state.
    /// </summary>
    public Color GetStateColor(bool active) {
      if(active)
        return ColorActive;
      if(ColorInactiveAuto)
        return PaintArgs.ToOffColor(ColorActive);
      return ColorInactive;
    }

    private bool ShouldSerializeColorActive() { return PropertyShouldSerialize("ColorActive"); }
    private void ResetColorActive() { PropertyReset("ColorActive"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color ColorActive {
      get { return m_ColorActive; }
      set { PropertyUpdateDefault("ColorActive", value); if(m_ColorActive != value) { m_ColorActive = value; DoPropertyChange(this, "ColorActive"); } }
    }

    private bool ShouldSerializeColorInactive() { return PropertyShouldSerialize("ColorInactive"); }
    private void ResetColorInactive() { PropertyReset("ColorInactive"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color ColorInactive {
      get { return m_ColorInactive; }
      set { PropertyUpdateDefault("ColorInactive", value); if(m_ColorInactive != value) { m_ColorInactive = value; DoPropertyChange(this, "ColorInactive"); } }
    }

    private bool ShouldSerializeColorInactiveAuto() { return PropertyShouldSerialize("ColorInactiveAuto"); }
    private void ResetColorInactiveAuto() { PropertyReset("ColorInactiveAuto"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool ColorInactiveAuto {
      get { return m_ColorInactiveAuto; }
      set { PropertyUpdateDefault("ColorInactiveAuto", value); if(m_ColorInactiveAuto != value) { m_ColorInactiveAuto = value; DoPropertyChange(this, "ColorInactiveAuto"); } }
    }
  }
}
