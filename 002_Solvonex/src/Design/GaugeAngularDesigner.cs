/*
 * Design-time support for angular gauge controls that hides inherited Control members from the
 * designer. The base filter runs first, and then keyboard, focus, text, tab and validation entries
 * are stripped from the property and event lists.
 */
using System.Collections.Generic;
using System.Windows.Forms.Design;
using Solvonex.Design.Plugin.EditorControls;
using Solvonex.Instrumentation.Standard;
using System.Drawing.Design;
using Solvonex.Design;
using Solvonex.Instrumentation;

namespace Solvonex.Design {
	public class GaugeAngularDesigner : ControlDesigner {
		#region Properties
		/// <summary>
		/// Removal runs after the base call, so entries the base filter adds are removed as well.
		/// IDictionary.Remove leaves the dictionary unchanged when a key is absent, so no key needs
		/// to be present.
		/// </summary>
		protected override void PostFilterProperties( System.Collections.IDictionary properties ) {
			base.PostFilterProperties( properties );
			properties.Remove( "BackgroundImage" );
			properties.Remove( "ImeMode" );
			properties.Remove( "RightToLeft" );
			properties.Remove( "Text" );
			properties.Remove( "TabStop" );
			properties.Remove( "TabIndex" );
			properties.Remove( "CausesValidation" );
		}
		#endregion

		#region Events
		protected override void PostFilterEvents( System.Collections.IDictionary events ) {
			base.PostFilterEvents( events );
			events.Remove( "BackgroundImageChanged" );
			events.Remove( "ImeModeChanged" );
			events.Remove( "RightToLeftChanged" );
			events.Remove( "TextChanged" );
			events.Remove( "TabStopChanged" );
			events.Remove( "TabIndexChanged" );
			//Active controls events
			events.Remove( "KeyDown" );
			// The key and focus events are hidden along with TabStop and TabIndex.
			events.Remove( "KeyUp" );
			events.Remove( "KeyPress" );
			events.Remove( "Enter" );
			events.Remove( "Leave" );
			// The validation events are hidden to match the removal of the CausesValidation
			// property.
			events.Remove( "CausesValidationChanged" );
			events.Remove( "Validating" );
			events.Remove( "Validated" );
		}
		#endregion
	}
}
