/*
 * Builds the editor panel for a toggle switch. The designer part lays out the value, back color,
 * rotation and auto-size controls. The two overrides then attach four child editors and feed each
 * one the matching member of the edited SwitchToggle.
 */
namespace Solvonex.Design
{
	[System.ComponentModel.DesignerCategoryAttribute("Form")]
	[System.ComponentModel.ToolboxItem(false)]
	public partial class SwitchToggleEditorPlugIn : PlugInStandard
	{
		// -----------------------------------------------------------------------------
		public SwitchToggleEditorPlugIn()
		{
			InitializeComponent();
		}

		public override void CreateSubPlugIns()
		{
			// Registration order sets the SubPlugIns indices 0 to 3 that SetSubPlugInsValue reads.
			AddSubPlugIn(new ValueBooleanEditorPlugIn(), "Value", false);
			AddSubPlugIn(new PointerSwitchToggleEditorPlugIn(), "Switch", false);
			AddSubPlugIn(new UIControlSwitchToggleEditorPlugIn(), "UI Control", false);
			AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
		}

		public override void SetSubPlugInsValue()
		{
			// Value must hold a SwitchToggle, because the as cast yields null for any other type.
			SubPlugIns[0].Value = (Value as Solvonex.Instrumentation.Standard.SwitchToggle).Value;
			SubPlugIns[1].Value = (Value as Solvonex.Instrumentation.Standard.SwitchToggle).Switch;
			SubPlugIns[2].Value = (Value as Solvonex.Instrumentation.Standard.SwitchToggle).UIControl;
			SubPlugIns[3].Value = (Value as Solvonex.Instrumentation.Standard.SwitchToggle).Border;
		}
	}
}
