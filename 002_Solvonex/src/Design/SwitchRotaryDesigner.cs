/*
 * Designer for a control that hides the BackgroundImage, ImeMode, RightToLeft and Text properties,
 * and their change events, at design time, after the base class has done its own filtering.
 */
using System.Collections;
using System.Drawing.Design;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Solvonex.Design {
	public class SwitchRotaryDesigner : ControlDesigner {
		protected override void PostFilterProperties(IDictionary properties) {

			base.PostFilterProperties(properties);

			// Under the IDictionary contract, removing a key that is not present does nothing.
			properties.Remove("BackgroundImage");
			properties.Remove("ImeMode");
			properties.Remove("RightToLeft");
			properties.Remove("Text");
		}

		protected override void PostFilterEvents(IDictionary events) {
			base.PostFilterEvents(events);
			events.Remove("BackgroundImageChanged");
			events.Remove("ImeModeChanged");
			events.Remove("RightToLeftChanged");
			events.Remove("TextChanged");
		}
	}
}
