/*
 * Implements a licensed drop-down that maps a list of text/number items to a double Value. The
 * control keeps its own item collection, separate from the base combo box's displayed strings.
 * RegenerateList rebuilds the displayed text from that collection and selects the entry whose
 * number matches Value. This runs on load and whenever an item or the collection reports a
 * property change. A user selection writes the selected item's number into Value. Value's Changed
 * event, whatever its source, moves the selection to the matching item and is then re-raised with
 * the control as sender.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using Solvonex.Design;
using Solvonex.Classes;

namespace Solvonex.Instrumentation.Standard
{
    [LicenseProvider(typeof(SolvonexLicenseProviderStd))]
    [DefaultProperty("Name"), DefaultEvent("ValueChanged"), ToolboxItem(true)]
    [DesignerCategory("code"), Designer(typeof(Solvonex.Design.ModeComboBoxDesigner)), ToolboxBitmapAttribute(typeof(ToolboxBitmaps.Access), "ModeComboBox.bmp"), DescriptionAttribute("ModeComboBox")]
    public class ModeComboBox : ComboBoxBase
    {
        #region Licensed component protection
        /// <summary>
        /// Obtained from LicenseManager in the constructor and released once in Dispose.
        /// </summary>
        private License m_License=null;

        protected override void Dispose(bool disposing)
        {
            if(m_License!=null)
            {
                m_License.Dispose();
                m_License=null;
            }
            base.Dispose(disposing);
        }

        #endregion

        public ModeComboBox():base()
        {
            // Validate throws when no valid license is granted, so DoCreate never runs for an
            // unlicensed instance.
            m_License=LicenseManager.Validate(typeof(Solvonex.Instrumentation.Standard.ModeComboBox),this);
            DoCreate();
        }
        ~ModeComboBox()
        {
            Dispose(false);
        }

        protected override PlugInStandard GetPlugIn()
        {
            return new ModeComboBoxEditorPlugIn();
        }
        
        protected override string GetPlugInTitle()
        {
            return "Mode ComboBox";
        }
                
        ValueDouble m_Value;
        /// <summary>
        /// Holds the text/number pairs. The base class's Items holds only the displayed strings,
        /// which RegenerateList derives from this collection.
        /// </summary>
        ModeComboBoxItemCollection m_Items;

        protected override void CreateObjects()
        {
            m_Value=new ValueDouble();
            AddSubClass(Value);
            m_Items=new ModeComboBoxItemCollection(this);
            Value.Changing+=new Solvonex.Delegates.ValueDoubleEventHandler(OnValueBeforeChange);
            Value.Changed+=new Solvonex.Delegates.ValueDoubleEventHandler(OnValueChanged);
        }

        protected override void SetDefaults()
        {
            base.SetDefaults();
            // DropDownList makes the text read-only, so Value can only come from an item in the
            // list.
            base.DropDownStyle=ComboBoxStyle.DropDownList;
        }

        protected override void Loaded()
        {
            // The displayed list and selection are rebuilt once loading finishes.
            RegenerateList();
        }

        protected override System.Drawing.Size DefaultSize
        {
            get 
            {
                //Default handling
                return new System.Drawing.Size(121, 21);
            }
        }

        protected override void PropertyChangedHook(object sender, string propertyName)
        {
            //Item changes
            if(sender is ModeComboBoxItem==true)
            {
                // A change to a single item's properties and a change to the collection both lead
                // to a full rebuild.
                ItemPropertyChange();
            }

            //Collection changes
            if(sender is ModeComboBoxItemCollection==true)
            {
                ItemPropertyChange();
            }

            base.PropertyChangedHook (sender, propertyName);
        }

        #region ControlBase Events
        [CategoryAttribute("Solvonex")]
        public event Solvonex.Delegates.ValueDoubleEventHandler ValueChanged;
        [CategoryAttribute("Solvonex")]
        public event Solvonex.Delegates.ValueDoubleEventHandler ValueBeforeChange;
        #endregion

        #region Property serialization
        //Value
        private bool ShouldSerializeValue() {return ((ISubClassBase)Value).ShouldSerialize();}
        private void ResetValue() {((ISubClassBase)Value).ResetToDefault();}

        //Items
        private bool ShouldSerializeItems() {return Items.Count!=0;}
        /// <summary>
        /// Items are written by the designer only when the collection is non-empty. Resetting
        /// clears them.
        /// </summary>
        private void ResetItems() {Items.Clear();}
        #endregion

        #region Public properties
        [DescriptionAttribute(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Solvonex")]
        public ValueDouble Value
        {
            get{return m_Value;}
            // Copies only the number, keeping the same ValueDouble instance and its attached
            // handlers.
            set{m_Value.AsDouble=value.AsDouble;}
        }

        [DescriptionAttribute(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), CategoryAttribute("Solvonex")]
        public Solvonex.Classes.ModeComboBoxItemCollection Items{get{return m_Items;}}

        #endregion

        #region Event handlers
        private void OnValueChanged(object sender, Solvonex.Classes.ValueDoubleEventArgs e)
        {
            //Update the index
            SelectedIndex=Items.IndexOf(e.ValueNew);

            if(ValueChanged!= null)
            {
                ValueChanged(this, e);
            }
        }
        private void OnValueBeforeChange(object sender, Solvonex.Classes.ValueDoubleEventArgs e)
        {
            if(ValueBeforeChange != null)
            {
                ValueBeforeChange(this, e);
            }
        }
        #endregion

        #region Logic
        protected override void InternalOnSelectionChangeCommitted(System.EventArgs e)
        {
            // A SelectedIndex of -1 means nothing is selected, so the guard avoids indexing Items
            // with -1. The same guard applies in both selection handlers.
            if(SelectedIndex!=-1)
            {
                Value.AsDouble=Items[SelectedIndex].Value;
            }
        }

        protected override void InternalOnSelectedIndexChanged(System.EventArgs e)
        {
            if(SelectedIndex!=-1)
            {
                Value.AsDouble=Items[SelectedIndex].Value;
            }
        }
        #endregion

        #region Utility logic
        private void RegenerateList()
        {
            //Clear the displayed list
            base.Items.Clear();
            foreach(ModeComboBoxItem item in Items)
            {
                base.Items.Add(item.Text);
            }
            //Reset the index
            SelectedIndex=Items.IndexOf(Value.AsDouble);
        }

        private void ItemPropertyChange()
        {
            RegenerateList();
        }
        #endregion
    }
}
