/*
 * Builds the editor panel for a switch slider. InitializeComponent lays out the value, color,
 * font, rotation and auto-size controls. CreateSubPlugIns then registers six child editors, and
 * SetSubPlugInsValue hands each one the matching member of the edited slider by position.
 */
namespace Solvonex.Design
{
	[System.ComponentModel.DesignerCategoryAttribute("Form")]
	[System.ComponentModel.ToolboxItem(false)]
	public partial class SwitchSliderEditorPlugIn : PlugInStandard
	{
		// -----------------------------------------------------------------------------
		public SwitchSliderEditorPlugIn()
		{
			InitializeComponent();
		}

		public override void CreateSubPlugIns()
		{
			// The order of these calls fixes each child's index in SubPlugIns. SetSubPlugInsValue
			// reads them back as 0 to 5, so any reordering here must be mirrored there.
			AddSubPlugIn(new ValueIntegerEditorPlugIn(), "Value", false);
			AddSubPlugIn(new PointerSliderEditorPlugIn(), "Pointer", false);
			AddSubPlugIn(new ScaleDiscreetItemCollectionEditorPlugIn(), "Items", false);
			AddSubPlugIn(new ScaleDisplayDiscreetLinearEditorPlugIn(), "Scale Display", false);
			AddSubPlugIn(new UIControlSwitchSliderEditorPlugIn(), "UI Control", false);
			AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
		}
		// -----------------------------------------------------------------------------
		public override void SetSubPlugInsValue()
		{
			// Value must hold a SwitchSlider, because the as cast gives null for any other type.
			SubPlugIns[0].Value = (Value as Solvonex.Instrumentation.Standard.SwitchSlider).Value;
			SubPlugIns[1].Value = (Value as Solvonex.Instrumentation.Standard.SwitchSlider).Pointer;
			SubPlugIns[2].Value = (Value as Solvonex.Instrumentation.Standard.SwitchSlider).Items;
			SubPlugIns[3].Value = (Value as Solvonex.Instrumentation.Standard.SwitchSlider).ScaleDisplay;
			SubPlugIns[4].Value = (Value as Solvonex.Instrumentation.Standard.SwitchSlider).UIControl;
			SubPlugIns[5].Value = (Value as Solvonex.Instrumentation.Standard.SwitchSlider).Border;
		}
	}
}
