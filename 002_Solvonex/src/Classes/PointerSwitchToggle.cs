/*
 * Holds the lever settings of a toggle switch for the designer. The constructor calls DoCreate,
 * CreateObjects builds the Bevel and registers it with AddSubClass, and GetPlugIn and
 * GetPlugInTitle supply its editor page. Height's setter hands every value to
 * PropertyUpdateDefault before comparing it, and raises DoPropertyChange only when the value
 * changes.
 */
namespace Solvonex.Classes {

  using System.ComponentModel;

  using Solvonex.Design;

  /// <summary>
  /// The lever of a toggle switch: Height is the lever's share of the switch's height in percent,
  /// and Bevel the lever's face.
  /// </summary>
  [Description("")]
  public class PointerSwitchToggle : SubClassBase {

    private int m_Height;
    private Bevel m_Bevel;

    public PointerSwitchToggle() {
      this.DoCreate();
    }

    protected override void CreateObjects() {
      m_Bevel = new Bevel();
      AddSubClass(m_Bevel);
    }

    protected override PlugInStandard GetPlugIn() {
      return new PointerSwitchToggleEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Switch";
    }

    private bool ShouldSerializeHeight() { return PropertyShouldSerialize("Height"); }
    private void ResetHeight() { PropertyReset("Height"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Height {
      get { return m_Height; }
      set { PropertyUpdateDefault("Height", value); if(m_Height != value) { m_Height = value; DoPropertyChange(this, "Height"); } }
    }

    private bool ShouldSerializeBevel() { return ((ISubClassBase)Bevel).ShouldSerialize(); }
    private void ResetBevel() { ((ISubClassBase)Bevel).ResetToDefault(); }
    /// <summary>
    /// Bevel has no setter, so Content visibility makes the designer write out the Bevel's own
    /// properties, and serializing and resetting are left to the Bevel itself.
    /// </summary>
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public Bevel Bevel {
      get { return m_Bevel; }
    }
  }
}
