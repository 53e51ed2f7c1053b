/*
 * Stores a panel switch's input settings, one mouse control style and three on/off flags, as
 * designer properties that can be saved and reset. Every setter follows one order:
 * PropertyUpdateDefault with the new value, a comparison with the stored field, then the store and
 * a DoPropertyChange call with this object and the name, both skipped when nothing changed. The
 * ShouldSerialize and Reset methods pass the same name strings to the base class, so a property
 * and its literals must be renamed together.
 */
namespace Solvonex.Classes {

  using System.ComponentModel;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// How the user may work the panel switch's value: the mouse style, the keyboard, the mouse wheel, and
  /// whether a focus rectangle is drawn. The switch's input handlers read these settings.
  /// </summary>
  [Description("")]
  public class UIControlSwitchPanel : SubClassBase {

    /// <summary>
    /// Backing fields, written only by the setters in this class.
    /// </summary>
    private MouseControlStyleSwitchPanel m_MouseControlStyle;
    private bool m_KeyboardEnabled, m_MouseWheelEnabled, m_FocusRectangleShow;

    public UIControlSwitchPanel() {
      this.DoCreate();
    }

    /// <summary>
    /// Each call returns a separate, newly created editor plug-in.
    /// </summary>
    protected override PlugInStandard GetPlugIn() {
      return new UIControlSwitchPanelEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "UI Control";
    }

    /// <summary>
    /// Private, since the component model locates ShouldSerialize&lt;Name&gt; and Reset&lt;Name&gt;
    /// by reflection.
    /// </summary>
    private bool ShouldSerializeMouseControlStyle() { return PropertyShouldSerialize("MouseControlStyle"); }
    private void ResetMouseControlStyle() { PropertyReset("MouseControlStyle"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public MouseControlStyleSwitchPanel MouseControlStyle {
      get { return m_MouseControlStyle; }
      // Because PropertyUpdateDefault comes before the comparison, it sees every assignment;
      // DoPropertyChange only sees changes.
      set { PropertyUpdateDefault("MouseControlStyle", value); if(m_MouseControlStyle != value) { m_MouseControlStyle = value; DoPropertyChange(this, "MouseControlStyle"); } }
    }

    private bool ShouldSerializeKeyboardEnabled() { return PropertyShouldSerialize("KeyboardEnabled"); }
    private void ResetKeyboardEnabled() { PropertyReset("KeyboardEnabled"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool KeyboardEnabled {
      get { return m_KeyboardEnabled; }
      set { PropertyUpdateDefault("KeyboardEnabled", value); if(m_KeyboardEnabled != value) { m_KeyboardEnabled = value; DoPropertyChange(this, "KeyboardEnabled"); } }
    }

    private bool ShouldSerializeMouseWheelEnabled() { return PropertyShouldSerialize("MouseWheelEnabled"); }
    private void ResetMouseWheelEnabled() { PropertyReset("MouseWheelEnabled"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool MouseWheelEnabled {
      get { return m_MouseWheelEnabled; }
      set { PropertyUpdateDefault("MouseWheelEnabled", value); if(m_MouseWheelEnabled != value) { m_MouseWheelEnabled = value; DoPropertyChange(this, "MouseWheelEnabled"); } }
    }

    private bool ShouldSerializeFocusRectangleShow() { return PropertyShouldSerialize("FocusRectangleShow"); }
    private void ResetFocusRectangleShow() { PropertyReset("FocusRectangleShow"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool FocusRectangleShow {
      get { return m_FocusRectangleShow; }
      // Same order as the other setters: repeating the current value calls no DoPropertyChange.
      set { PropertyUpdateDefault("FocusRectangleShow", value); if(m_FocusRectangleShow != value) { m_FocusRectangleShow = value; DoPropertyChange(this, "FocusRectangleShow"); } }
    }
  }
}
