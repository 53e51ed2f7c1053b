/*
 * Trims the designer's property grid and event list for a control by removing inherited Control
 * members, chiefly text, input, focus and validation ones, so they are not offered at design time.
 */
#region Using directives
using System.ComponentModel.Design;
using System.Collections;
using System.Windows.Forms;

using Solvonex.Classes;
using Solvonex.Instrumentation.Standard;
#endregion

namespace Solvonex.Design
    {
    public class LedDesigner : ControlDesigner
        {
        /// <summary>
        /// The base filter runs first, so these removals apply to its final result;
        /// IDictionary.Remove leaves the dictionary unchanged for a key that is absent.
        /// </summary>
        protected override void PostFilterProperties( IDictionary properties )
            {
            base.PostFilterProperties( properties );
            properties.Remove( "BackgroundImage" );
            properties.Remove( "ImeMode" );
            properties.Remove( "ForeColor" );
            properties.Remove( "RightToLeft" );
            properties.Remove( "Text" );
            properties.Remove( "TabStop" );
            properties.Remove( "TabIndex" );
            properties.Remove( "CausesValidation" );
            }

        /// <summary>
        /// Key, focus and validation events are dropped together with the change events of the
        /// properties hidden above.
        /// </summary>
        protected override void PostFilterEvents( IDictionary events )
            {
            base.PostFilterEvents( events );
            events.Remove( "BackgroundImageChanged" );
            events.Remove( "ImeModeChanged" );
            events.Remove( "RightToLeftChanged" );
            events.Remove( "TextChanged" );
            events.Remove( "ForeColorChanged" );
            events.Remove( "TabStopChanged" );
            events.Remove( "TabIndexChanged" );
            events.Remove( "KeyDown" );
            events.Remove( "KeyUp" );
            events.Remove( "KeyPress" );
            events.Remove( "Enter" );
            events.Remove( "Leave" );
            events.Remove( "CausesValidationChanged" );
            events.Remove( "Validating" );
            events.Remove( "Validated" );
            }
        }
    }
