/*
 * Trims what the designer shows for a knob: after the base filtering, it drops the background
 * image, right-to-left, IME mode and text properties and their change events.
 */
using System.Collections;

namespace Solvonex.Design
{
    public class KnobDesigner : ControlDesigner
    {
        /// <summary>
        /// The base call runs first so that these removals act on its finished list; per the
        /// IDictionary contract, an absent key leaves the dictionary unchanged without error.
        /// </summary>
        protected override void PostFilterProperties(System.Collections.IDictionary properties)
        {
            base.PostFilterProperties(properties);

            properties.Remove("BackgroundImage");
            properties.Remove("RightToLeft");
            properties.Remove("ImeMode");
            properties.Remove("Text");
        }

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
