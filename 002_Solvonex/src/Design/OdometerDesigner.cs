#region Using directives
using System.Collections;
#endregion

namespace Solvonex.Design
    {
    /// <summary>
    /// Hides the inherited members an Odometer does not use; its editor page edits Font,
    /// ForeColor, BackColor, Rotation and AutoSize, so those stay.
    /// </summary>
    public class OdometerDesigner : ControlDesigner
        {
        protected override void PostFilterProperties( IDictionary properties )
            {
            base.PostFilterProperties( properties );
            properties.Remove( "BackgroundImage" );
            properties.Remove( "ImeMode" );
            properties.Remove( "RightToLeft" );
            properties.Remove( "Text" );
            properties.Remove( "TabStop" );
            properties.Remove( "TabIndex" );
            properties.Remove( "CausesValidation" );
            }

        /// <summary>
        /// Keyboard, focus and validation events are hidden along with their properties, since the
        /// odometer takes no input.
        /// </summary>
        protected override void PostFilterEvents( IDictionary events )
            {
            base.PostFilterEvents( events );
            events.Remove( "BackgroundImageChanged" );
            events.Remove( "ImeModeChanged" );
            events.Remove( "RightToLeftChanged" );
            events.Remove( "TextChanged" );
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
