/*
 * Editor panel whose designer-built controls edit a pointer slider's size, styles and colors; it
 * adds one indicator sub-editor and passes it the slider's Indicator object.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace Solvonex.Design
{
  [System.ComponentModel.DesignerCategory("Form")]
  [System.ComponentModel.ToolboxItem(false)]
  public partial class PointerSliderEditorPlugIn : PlugInStandard
  {
    public PointerSliderEditorPlugIn()
    {
      InitializeComponent();
    }

    public override void CreateSubPlugIns()
    {
      AddSubPlugIn(new IndicatorEditorPlugIn(), "Indicator", false);
    }

    public override void SetSubPlugInsValue()
    {
      // Index 0 is the indicator editor added in CreateSubPlugIns, so that method must run before
      // this one.
      SubPlugIns[0].Value = (Value as Solvonex.Classes.PointerSlider).Indicator;
    }
  }
}
