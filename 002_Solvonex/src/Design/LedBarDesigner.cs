/*
 * Designer for the LedBar control that trims the property grid and event list shown at design
 * time. It hides text, font, fore color, IME, right-to-left and tab members, along with the
 * keyboard, focus and validation events, and leaves the rest of the base designer's behavior
 * unchanged.
 */
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Collections;
using Solvonex.Instrumentation;
using Solvonex.Instrumentation.Standard;

//========================================================================
namespace Solvonex.Design
	{
	//====================================================================
	public class LedBarDesigner : ControlDesigner
		{
        //================================================================
        protected override void PostFilterProperties(IDictionary properties)
			{
			// Base filtering runs first so these removals act on its final property set.
			base.PostFilterProperties(properties);
			properties.Remove("BackgroundImage");
			properties.Remove("ImeMode");
			properties.Remove("Font");
			properties.Remove("RightToLeft");
			properties.Remove("ForeColor");
			properties.Remove("TabStop");
			properties.Remove("TabIndex");
			properties.Remove("Text");
			}
		//================================================================
		protected override void PostFilterEvents(IDictionary events)
			{
			base.PostFilterEvents(events);
			// Events are removed alongside their properties, so TextChanged, FontChanged and
			// ForeColorChanged also vanish from the list, as do the keyboard and validation
			// events.
			events.Remove("BackgroundImageChanged");
			events.Remove("ImeModeChanged");
			events.Remove("RightToLeftChanged");
			events.Remove("Enter");
			events.Remove("Leave");
			events.Remove("TextChanged");
			events.Remove("FontChanged");
			events.Remove("ForeColorChanged");
			events.Remove("TabStopChanged");
			events.Remove("TabIndexChanged");
			events.Remove("KeyDown");
			events.Remove("KeyUp");
			events.Remove("KeyPress");
			events.Remove("CausesValidationChanged");
			events.Remove("Validating");
			events.Remove("Validated");
			}
		//================================================================
		}
	//====================================================================
	}
