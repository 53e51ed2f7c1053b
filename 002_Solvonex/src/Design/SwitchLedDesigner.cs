/*
 * Hides the background image, IME mode and right-to-left properties, and their change events, from
 * the design surface for this control.
 */
using System.Drawing.Design;
using System.ComponentModel.Design;
using System.Collections;

namespace Solvonex.Design {
    public class SwitchLedDesigner : ControlDesigner {
        #region PostFilterProperties/PostFilterEvents
        protected override void PostFilterProperties(System.Collections.IDictionary properties) {
            // Base filtering runs first, so the removals act on its finished set; a name missing
            // from the dictionary is simply ignored.
            base.PostFilterProperties(properties);
            properties.Remove("BackgroundImage");
            properties.Remove("ImeMode");
            properties.Remove("RightToLeft");
        }

        protected override void PostFilterEvents(System.Collections.IDictionary events) {
            base.PostFilterEvents(events);
            // Each removed event pairs with a property hidden above.
            events.Remove("BackgroundImageChanged");
            events.Remove("ImeModeChanged");
            events.Remove("RightToLeftChanged");
        }
        #endregion
    }
}
