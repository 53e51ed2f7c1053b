/*
 * Edits a collection of ModeComboBoxItem entries using a pool that holds one item editor. The
 * overrides report ModeComboBoxItem as the only supported type and map such items to that single
 * pool editor.
 */
using System;
using Solvonex.Instrumentation.Standard;
using Solvonex.Classes;
using Solvonex.Design.Plugin.EditorControls;
using Solvonex.Design.Plugin;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Design;

namespace Solvonex.Design
{
    [ToolboxItem(false)]
    [DesignerCategory("code")]
    public class ModeComboBoxItemCollectionEditorPlugIn : PlugInCollection
    {
        public ModeComboBoxItemCollectionEditorPlugIn()
        {
            Title = "Item Collection Editor";
        }

        protected override PlugInStandard[] CreatePlugInPool()
        {
            return new PlugInStandard[] { new ModeComboBoxItemEditorPlugIn() };
        }

        /// <summary>
        /// Provide a list of types this editor supports.
        /// </summary>
        protected override Type[] Types
        {
            get
            {
                // This matches GetClassPlugIn, which accepts the same single type.
                return new Type[] { typeof(ModeComboBoxItem) };
            }
        }

        /// <summary>
        /// Allow the base class to return a fully qualified plugin, including the matching subclass.
        /// </summary>
        protected override PlugInStandard GetClassPlugIn(object value)
        {
            if (value is ModeComboBoxItem)
            {
                // Index 0 is the only entry that CreatePlugInPool supplies. Any other value gets
                // null.
                return PlugInPool[0];
            }

            return null;
        }

        protected override int GetPlugInIndex(object value)
        {
            // Both branches return 0, so every value maps to the sole pool entry.
            if (value is ModeComboBoxItem)
            {
                return 0;
            }

            return 0;
        }

    }
}
