/*
 * Adjusts how a mode combo box behaves in the form designer: its height cannot be dragged, and
 * list-binding, drawing, text and selection members are removed from what the designer shows.
 */
using System.ComponentModel.Design;
using System.Collections.Generic;
using System.Collections;
using System.Windows.Forms.Design;
using System.Windows.Forms;

namespace Solvonex.Design
{
    public class ModeComboBoxDesigner : ControlDesigner
    {
        /// <summary>
        /// Clearing the top and bottom flags removes the vertical sizing handles and keeps whatever
        /// else the base rules allow.
        /// </summary>
        public override SelectionRules SelectionRules { get { return base.SelectionRules & ~SelectionRules.BottomSizeable & ~SelectionRules.TopSizeable; } }

        protected override void PostFilterProperties(IDictionary properties)
        {
            // The base filter runs first so the entries removed below are already present.
            // Removing a name that is absent leaves the dictionary unchanged.
            base.PostFilterProperties(properties);
            properties.Remove("BackgroundImage");
            properties.Remove("DataSource");
            properties.Remove("DisplayMember");
            properties.Remove("DrawMode");
            properties.Remove("DropDownStyle");
            properties.Remove("ImeMode");
            properties.Remove("MaxLength");
            properties.Remove("RightToLeft");
            properties.Remove("Sorted");
            properties.Remove("Text");
            properties.Remove("ValueMember");
        }

        protected override void PostFilterEvents(IDictionary events)
        {
            // Events are filtered the same way as properties: the base filtering runs first, and
            // then the listed names are taken out.
            base.PostFilterEvents(events);
            events.Remove("DataSourceChanged");
            events.Remove("DisplayMemberChanged");
            events.Remove("DrawItem");
            events.Remove("DropDownStyleChanged");
            events.Remove("MeasureItem");
            events.Remove("RightToLeftChanged");
            events.Remove("SelectedIndexChanged");
            events.Remove("SelectedValueChanged");
            events.Remove("SelectionChangeCommitted");
            events.Remove("StyleChanged");
            events.Remove("TextChanged");
            events.Remove("ValueMemberChanged");
        }
    }
}
