using System.ComponentModel;
using System.Drawing;

namespace Solvonex.Design.Plugin.EditorControls
{
	/// <summary>
	/// Caption of an editor control on a page: the library's Label, whose FocusControl is the
	/// control it names, so a click on the caption moves focus to that control. The caption stays on
	/// one line, against the control to its right.
	/// </summary>
	[ToolboxItem(false)]
	public class FocusLabel : Solvonex.Instrumentation.Standard.Label
	{
		protected override void SetDefaults()
		{
			base.SetDefaults();
			TextLayout.NoWrap = true;
			TextLayout.AlignmentHorizontal.Style = StringAlignment.Far;
			TextLayout.AlignmentHorizontal.Margin = 0;
		}
	}
}
