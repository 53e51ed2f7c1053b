/*
 * Describes the centre disc of an angular gauge as a sub-object whose one setting is Size, with
 * its own designer editor plug-in and title.
 */
namespace Solvonex.Classes {

  using System.ComponentModel;

  using Solvonex.Design;

  /// <summary>
  /// The disc drawn over the centre of an angular gauge, Size pixels in radius.
  /// </summary>
  [Description("")]
  public class Hub : SubClassBase {

    private int m_Size;

    public Hub() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new HubEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Hub";
    }

    private bool ShouldSerializeSize() { return PropertyShouldSerialize("Size"); }
    private void ResetSize() { PropertyReset("Size"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Size {
      get { return m_Size; }
      // PropertyUpdateDefault sees every assignment, even an unchanged one; DoPropertyChange runs
      // only when the stored value really changes.
      set { PropertyUpdateDefault("Size", value); if(m_Size != value) { m_Size = value; DoPropertyChange(this, "Size"); } }
    }
  }
}
