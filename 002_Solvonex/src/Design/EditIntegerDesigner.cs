using System.Windows.Forms;
using System.ComponentModel;
using System.Windows.Forms.Design;
using Solvonex.Classes;
using Solvonex.Instrumentation.Standard;
using Solvonex.Design.Plugin;


namespace Solvonex.Design
{
    ///#<summary>
    /// Provides a designer for the underlying control.
    ///#</summary>
		public class EditIntegerDesigner: ControlDesigner  
		{
        ///#<summary>
        /// Removes properties from the subject for display in the property list.
        ///#</summary>
				protected override void PostFilterProperties(System.Collections.IDictionary properties)
				{
          // Filtering runs after the base pass so these removals act on the full set the base
          // produced.
          base.PostFilterProperties(properties);
					
          //Specific property filtering start
          properties.Remove("BackgroundImage");
          properties.Remove("ImeMode");
          properties.Remove("RightToLeft");
          // Text is hidden because the value property drives what the box shows; setting Text
          // directly in the designer would bypass it.
          properties.Remove("Text");
          properties.Remove("CharacterCasing");
          properties.Remove("WordWrap");
          properties.Remove("Lines");
          properties.Remove("Multiline");
          properties.Remove("ScrollBars");
          properties.Remove("AcceptsReturn");
          properties.Remove("AcceptsTab");
          properties.Remove("PasswordChar");
          //Specific property filtering end
				}
		
        ///#<summary>
        /// Removes events from the subject for display in the properties window.
        ///#</summary>
        protected override void PostFilterEvents(System.Collections.IDictionary events)
        {
          //This call is required by .NET.
          base.PostFilterEvents(events);
         
          // TextChanged is hidden along with the Text property, so the events list stays
          // consistent with the properties shown.
          events.Remove("TextChanged");
          events.Remove("MultilineChanged");
        }

        ///#<summary>
        /// Sets the behavior of the selection rules.
        ///#</summary>
        public override SelectionRules SelectionRules
        {
            //Overrides the selection rules property to remove the SizeableHeight if the control is set to AutoSize in design-time.
            get
            {
                // The cast goes to EditBase, not to the integer control, so this designer works
                // for any component derived from EditBase; for any other component "as" yields
                // null and this line throws.
                if ((base.Component as EditBase).AutoSize == true)
                {
                    // With AutoSize on, the control sets its own height, so the top and bottom
                    // grab handles are removed; side handles and moving stay as the base allows.
                    return base.SelectionRules & ~SelectionRules.TopSizeable & ~SelectionRules.BottomSizeable;
                }
                else
                {
                    return base.SelectionRules;
                }
            }
        }
    }
}
