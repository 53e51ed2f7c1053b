/*
 * Tailors how a Windows Forms control appears at design time by deleting named entries from the
 * property and event dictionaries the designer host passes in. The host calls both overrides after
 * its own filtering, so whatever is removed here is hidden from the Properties window.
 */
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Solvonex.Design
{
    public class SevenSegmentHexadecimalDesigner : System.Windows.Forms.Design.ControlDesigner
    {
        protected override void PostFilterProperties(IDictionary properties)
        {
            // The base call runs first so these removals apply to its already filtered set.
            base.PostFilterProperties(properties);

            properties.Remove("BackgroundImage");
            properties.Remove("Font");
            properties.Remove("ForeColor");
            properties.Remove("ImeMode");
            properties.Remove("RightToLeft");
            properties.Remove("TabIndex");
            properties.Remove("TabStop");
            properties.Remove("Text");
            properties.Remove("CausesValidation");
        }

        protected override void PostFilterEvents(IDictionary events)
        {
            base.PostFilterEvents(events);
            
            // Removing a key that is absent leaves an IDictionary unchanged without throwing.
            events.Remove("BackgroundImageChanged");
            events.Remove("ImeModeChanged");
            events.Remove("RightToLeftChanged");
            events.Remove("TextChanged");
            events.Remove("FontChanged");
            events.Remove("ForeColorChanged");
            events.Remove("KeyDown");
            events.Remove("KeyUp");
            events.Remove("KeyPress");
            events.Remove("TabIndexChanged");
            events.Remove("TabStopChanged");
            events.Remove("Leave");
            events.Remove("CausesValidationChanged");
            events.Remove("Validating");
            events.Remove("Enter");
            events.Remove("Validated");
        }

    }
}
