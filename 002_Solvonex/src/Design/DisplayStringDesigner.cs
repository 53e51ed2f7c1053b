/*
 * Designer for a ControlBase-derived display control. It strips properties and events it has no
 * use for from what the designer offers. While AutoSize is on, it also limits the resize handles
 * so only the extent along the text direction can be dragged.
 */
using System.Windows.Forms.Design;
using Solvonex.Classes;

#pragma warning disable 1591

namespace Solvonex.Design
{
	public class DisplayStringDesigner : ControlDesigner
	{
		/// <summary>
		/// Runs after the base filter so the removals apply to the full property set; removing a
		/// key that is not present leaves the dictionary unchanged.
		/// </summary>
		protected override void PostFilterProperties(System.Collections.IDictionary properties)
		{
			base.PostFilterProperties(properties);
			
			properties.Remove("BackgroundImage");
			properties.Remove("ImeMode");
			properties.Remove("RightToLeft");
			properties.Remove("Text");
			properties.Remove("TabStop");
			properties.Remove("TabIndex");
			properties.Remove("CausesValidation");
		}
		
		/// <summary>
		/// Keyboard, focus and validation events are dropped along with the change events of the
		/// removed properties.
		/// </summary>
		protected override void PostFilterEvents(System.Collections.IDictionary events)
		{
			base.PostFilterEvents(events);
			
			events.Remove("BackgroundImageChanged");
			events.Remove("ImeModeChanged");
			events.Remove("RightToLeftChanged");
			events.Remove("TextChanged");
			events.Remove("TabStopChanged");
			events.Remove("TabIndexChanged");
			events.Remove("KeyDown");
			events.Remove("KeyUp");
			events.Remove("KeyPress");
			events.Remove("Enter");
			events.Remove("Leave");
			events.Remove("CausesValidationChanged");
			events.Remove("Validating");
			events.Remove("Validated");
		}
		
		public override System.Windows.Forms.Design.SelectionRules SelectionRules
		{
			get
			{
				// Component is expected to be a ControlBase; any other type leaves ctrl null.
				ControlBase ctrl = Component as ControlBase;
				// Rotation None or Rotate180 keeps the text horizontal, so the top and bottom
				// handles are masked out and only width can change; Left90 and every other
				// rotation value fall to the vertical case, which masks out left and right.
				if (ctrl.AutoSize) {
					//AutoSize - only the text direction can be sized
					if (ctrl.Rotation == Types.RotationQuad.None) {
						//Horizontal text - no Top or Bottom sizing
						return base.SelectionRules & ~SelectionRules.TopSizeable & ~SelectionRules.BottomSizeable;
					} else if (ctrl.Rotation == Types.RotationQuad.Left90) {
						//Vertical text - no Left or Right sizing
						return base.SelectionRules & ~SelectionRules.LeftSizeable & ~SelectionRules.RightSizeable;
					} else if (ctrl.Rotation == Types.RotationQuad.Rotate180) {
						//Horizontal text - no Top or Bottom sizing
						return base.SelectionRules & ~SelectionRules.TopSizeable & ~SelectionRules.BottomSizeable;
					}
					//Vertical text - no Left or Right sizing
					return base.SelectionRules & ~SelectionRules.LeftSizeable & ~SelectionRules.RightSizeable;
				}
				return base.SelectionRules;
			}
		}
	}
}
#pragma warning restore
