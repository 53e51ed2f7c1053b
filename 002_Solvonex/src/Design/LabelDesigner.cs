/*
 * Designer for the Label control that shapes how it behaves on the design surface. It hides
 * keyboard, focus, validation, IME and right-to-left members from the property grid and event
 * list. It enables the first four context-menu verbs only when the label has a FocusControl, and
 * removes resize handles while AutoSize is on. The private handlers align the label through its
 * own Align methods and then report a component change so the host records the edit.
 */
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System;
using System.Collections;
using Solvonex.Instrumentation;
using Solvonex.Instrumentation.Standard;

//========================================================================
namespace Solvonex.Design
	{
	//====================================================================
	public class LabelDesigner : ControlDesigner
		{
        //================================================================
        protected override void OnContextMenu(int x, int y)
            {
            // Each of the first four verbs is enabled only when FocusControl is set, so Verbs must
            // already hold at least four entries here or the indexing throws.
            Verbs[0].Enabled = ((Label)Control).FocusControl != null;
            Verbs[1].Enabled = ((Label)Control).FocusControl != null;
            Verbs[2].Enabled = ((Label)Control).FocusControl != null;
            Verbs[3].Enabled = ((Label)Control).FocusControl != null;

            // The enabled states are set before the base call so the menu it shows reflects them.
            base.OnContextMenu(x, y);
            }
        //================================================================
        private void EditorCustom(object sender, EventArgs e)
			{
			DoEditorCustom( );
			}
        //================================================================
		private void OnAlignRight(object sender, System.EventArgs e)
			{
			((Label)Component).AlignRight( );
			// Passing null for the member and both values reports a change to the component as a
			// whole, after the alignment has already moved it.
			RaiseComponentChanged(null, null, null);
			}
		//================================================================
		private void OnAlignLeft(object sender, System.EventArgs e)
			{
			((Label)Component).AlignLeft( );
			RaiseComponentChanged(null, null, null);
			}
		//================================================================
		private void OnAlignTop(object sender, System.EventArgs e)
			{
			((Label)Component).AlignTop( );
			RaiseComponentChanged(null, null, null);
			}
		//================================================================
		private void OnAlignBottom(object sender, System.EventArgs e)
			{
			((Label)Component).AlignBottom( );
			RaiseComponentChanged(null, null, null);
			}
		//================================================================
		protected override void PostFilterProperties(System.Collections.IDictionary properties)
			{
			// Base filtering runs first so these removals apply to the final property set shown in
			// the grid.
			base.PostFilterProperties(properties);
			properties.Remove("BackgroundImage");
			properties.Remove("ImeMode");
			properties.Remove("RightToLeft");
			properties.Remove("TabStop");
			properties.Remove("TabIndex");
			properties.Remove("CausesValidation");
			}
		//================================================================
		protected override void PostFilterEvents(IDictionary events)
			{
			base.PostFilterEvents(events);

			events.Remove("BackgroundImageChanged");
			events.Remove("ImeModeChanged");
			events.Remove("KeyUp");
			events.Remove("KeyPress");
			events.Remove("RightToLeftChanged");
			events.Remove("Enter");
			events.Remove("Leave");
			events.Remove("TabStopChanged");
			events.Remove("TabIndexChanged");
			events.Remove("KeyDown");
			events.Remove("CausesValidationChanged");
			events.Remove("Validating");
			events.Remove("Validated");
			}
		//================================================================
		public override SelectionRules SelectionRules
			{
			get
				{
				if ((((Label)this.Component).AutoSize))
					{
					// With AutoSize on, the four edge-sizing flags are cleared so no resize
					// handles appear, while other rules such as Moveable are kept; for example,
					// Moveable combined with all four Sizeable flags yields Moveable alone.
					return base.SelectionRules & ~(SelectionRules.LeftSizeable | SelectionRules.RightSizeable | SelectionRules.TopSizeable | SelectionRules.BottomSizeable);
					}
				
				return base.SelectionRules;
				}
			}
		}
	//====================================================================
	}
