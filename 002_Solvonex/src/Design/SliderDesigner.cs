using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Collections;

namespace Solvonex.Design
{
	public class SliderDesigner: ControlDesigner
	{
		// This hides specific properties. For a complete list, see the System.Windows.Forms.Design.ControlDesigner class members.
		protected override void PostFilterProperties(IDictionary properties)
		{
			base.PostFilterProperties(properties);
			
			properties.Remove("BackgroundImage");
			properties.Remove("ImeMode");
			properties.Remove("RightToLeft");
			properties.Remove("Text");
		}
		
		// This hides events that are not commonly used for this control.
		// For a complete list, see the System.Windows.Forms.Design.ControlDesigner class members.
		protected override void PostFilterEvents(System.Collections.IDictionary events)
		{
			base.PostFilterEvents(events);

			events.Remove("BackgroundImageChanged");
			events.Remove("ImeModeChanged");
			events.Remove("RightToLeftChanged");
			events.Remove("TextChanged");
		}
	}
}
