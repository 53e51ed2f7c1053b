/*
 * Hides members of the control it designs from the design surface. It drops the IME,
 * right-to-left, background image, fore color, text and font properties along with their change
 * events.
 */
using System.Windows.Forms.Design;

namespace Solvonex.Design
{
	public class SwitchToggleDesigner : System.Windows.Forms.Design.ControlDesigner
	{
		protected override void PostFilterProperties(System.Collections.IDictionary properties)
		{
			// Base filtering runs first, so these removals apply to the final property list.
			base.PostFilterProperties(properties);
			properties.Remove("ImeMode");
			properties.Remove("RightToLeft");
			properties.Remove("BackgroundImage");
			properties.Remove("ForeColor");
			properties.Remove("Text");
			properties.Remove("Font");
		}

		protected override void PostFilterEvents(System.Collections.IDictionary events)
		{
			base.PostFilterEvents(events);
			events.Remove("BackgroundImageChanged");
			events.Remove("ForeColorChanged");
			events.Remove("FontChanged");
			events.Remove("ImeModeChanged");
			events.Remove("RightToLeftChanged");
			events.Remove("TextChanged");
		}
	}
}
