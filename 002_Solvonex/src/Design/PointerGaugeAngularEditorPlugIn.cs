/*
 * Editor panel for one angular pointer, with a nested double editor for the pointer's Value.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;
  using System.Windows.Forms;


  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public partial class PointerGaugeAngularEditorPlugIn : PlugInStandard
  {
    public PointerGaugeAngularEditorPlugIn() : base()
    {
      InitializeComponent();
    }
    public override void CreateSubPlugIns()
    {
      AddSubPlugIn(new ValueDoubleEditorPlugIn(), "Value", false);
    }
    /// <summary>
    /// Index 0 is the sub-plug-in added in CreateSubPlugIns, and this Value must hold a
    /// PointerGaugeAngular.
    /// </summary>
    public override void SetSubPlugInsValue()
    {
      //Set Values of sub plugins
      this.SubPlugIns[0].Value = (this.Value as Solvonex.Classes.PointerGaugeAngular).Value;
    }

  }
}
