/*
 * Edits a DisplayInteger in the designer. The panel's own controls bind to its properties by name.
 * CreateSubPlugIns adds four child editors for value, formatting, layout and border, and
 * SetSubPlugInsValue then gives each editor the matching part of the edited object.
 */
using System.ComponentModel;
using System.Windows.Forms;
using Solvonex.Classes;
using Solvonex.Instrumentation.Standard;
using Solvonex.Types;

#pragma warning disable 1591

namespace Solvonex.Design
{
	[DesignerCategory("Form")]
	[ToolboxItem(false)]
	public partial class DisplayIntegerEditorPlugIn : PlugInStandard
	{
		public DisplayIntegerEditorPlugIn()
		{
			//
			// Required for Win Form Designer support
			//
			InitializeComponent();
		}

		public override void CreateSubPlugIns()
		{
			AddSubPlugIn(new ValueLongEditorPlugIn(), "Value", false);
			AddSubPlugIn(new TextFormatIntegerEditorPlugIn(), "Text Formatting", false);
			AddSubPlugIn(new TextLayoutFullEditorPlugin(), "Text Layout", false);
			AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
		}

		/// <summary>
		/// Indexes 0 to 3 are taken in the order CreateSubPlugIns adds the sub-editors, so
		/// reordering either method changes which part each editor receives.
		/// </summary>
		public override void SetSubPlugInsValue()
		{
			SubPlugIns[0].Value = ((DisplayInteger)this.Value).Value;
			SubPlugIns[1].Value = ((DisplayInteger)this.Value).TextFormatting;
			SubPlugIns[2].Value = ((DisplayInteger)this.Value).TextLayout;
			SubPlugIns[3].Value = ((DisplayInteger)this.Value).Border;
		}
	}
}
#pragma warning restore 1591
