/*
 * Removes design-time properties and events from the control it designs. It drops the tab order,
 * tab stop, IME, text and right-to-left settings with their change events, plus the keyboard,
 * focus and validation events.
 */
using System.Windows.Forms.Design;

namespace Solvonex.Design
{
	public class ThermometerDesigner : System.Windows.Forms.Design.ControlDesigner
	{
		protected override void PostFilterProperties(System.Collections.IDictionary properties)
		{
			base.PostFilterProperties(properties);
			properties.Remove("RightToLeft" );
			properties.Remove("TabIndex" );
			properties.Remove("BackgroundImage" );
			properties.Remove("Text");
			properties.Remove("ImeMode");
			properties.Remove("TabStop");
		}

		protected override void PostFilterEvents(System.Collections.IDictionary events)
		{
			// Base filtering runs first, so these removals act on the final event list.
			base.PostFilterEvents(events);
			events.Remove("RightToLeftChanged");
			events.Remove("TabIndexChanged");
			events.Remove("BackgroundImageChanged");
			events.Remove("TextChanged");
			events.Remove("ImeModeChanged");
			events.Remove("TabStopChanged");

			// These entries are not change events. They cover key handling, focus entry and exit,
			// and validation.
			events.Remove("KeyUp");
			events.Remove("KeyPress");
			events.Remove("KeyDown");
			events.Remove("Enter");
			events.Remove("Leave");
			events.Remove("Validating");
			events.Remove("Validated");
			events.Remove("CausesValidationChanged");
		}

	}
}
