/*
 * Hides inherited Control properties and their change events from the designer for a control,
 * including Font and ForeColor, and also removes key, focus and validation events.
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
    public class LedSpiralDesigner : ControlDesigner
        {
        /// <summary>
        /// Unlike LedDesigner, this also removes Font but leaves CausesValidation in the grid; the
        /// base filter runs first, and Remove ignores absent keys.
        /// </summary>
        protected override void PostFilterProperties( IDictionary properties )
            {
            base.PostFilterProperties( properties );
            properties.Remove( "BackgroundImage" );
            properties.Remove( "ImeMode" );
            properties.Remove( "RightToLeft" );
            properties.Remove( "Text" );
            properties.Remove( "ForeColor" );
            properties.Remove( "Font" );
            properties.Remove( "TabStop" );
            properties.Remove( "TabIndex" );
            }

        /// <summary>
        /// CausesValidationChanged is removed even though the CausesValidation property itself
        /// stays visible.
        /// </summary>
        protected override void PostFilterEvents( IDictionary events )
            {
            base.PostFilterEvents( events );
            events.Remove( "BackgroundImageChanged" );
            events.Remove( "ImeModeChanged" );
            events.Remove( "RightToLeftChanged" );
            events.Remove( "TextChanged" );
            events.Remove( "ForeColorChanged" );
            events.Remove( "FontChanged" );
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
