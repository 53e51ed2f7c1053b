/*
 * Builds the design-time editor panel for a ModeComboBox, with a value edit box, fore and back
 * color pickers and a font button, each naming its target property through PropertyName. Two child
 * editors are registered, one for the value and one for the item collection. SetSubPlugInsValue
 * hands each of them its part of the edited ModeComboBox by index.
 */
using Solvonex.Instrumentation.Standard;
using Solvonex.Design.Plugin.EditorControls;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing;
using System.Drawing.Design;
using Solvonex.Design.Plugin;

namespace Solvonex.Design
{
    [ToolboxItem(false)]
    [DesignerCategory("Form")]
    public class ModeComboBoxEditorPlugIn : PlugInStandard
    {
        #region Designer defined variables

        private Solvonex.Design.Plugin.EditorControls.FocusLabel label4;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
        private Solvonex.Design.Plugin.EditorControls.FontButton FontButton;
        private Solvonex.Design.Plugin.EditorControls.ColorPicker ForeColorPicker;
        private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
        private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;
        private System.ComponentModel.Container components = null;

        #endregion

        public ModeComboBoxEditorPlugIn()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                    components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary>
        /// Labels are set up between LoadingBegin and LoadingEnd and given the control they move
        /// focus to. Layout stays suspended until every control has been added.
        /// </summary>
        private void InitializeComponent()
        {
            this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
            this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
            this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.SuspendLayout();
            this.FontButton.Location = new System.Drawing.Point(208, 64);
            this.FontButton.Name = "FontButton";
            this.FontButton.PropertyName = "Font";
            this.FontButton.TabIndex = 2;
            this.label4.LoadingBegin();
            this.label4.FocusControl = this.ForeColorPicker;
            this.label4.Location = new System.Drawing.Point(9, 65);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(55, 18);
            this.label4.Text = "Fore Color";
            this.label4.LoadingEnd();
            this.ForeColorPicker.Location = new System.Drawing.Point(64, 64);
            this.ForeColorPicker.Name = "ForeColorPicker";
            this.ForeColorPicker.PropertyName = "ForeColor";
            this.ForeColorPicker.Size = new System.Drawing.Size(136, 21);
            this.ForeColorPicker.TabIndex = 0;
            //
            // BackColorPicker
            //
            this.BackColorPicker.Location = new System.Drawing.Point(64, 88);
            this.BackColorPicker.Name = "BackColorPicker";
            this.BackColorPicker.PropertyName = "BackColor";
            this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
            this.BackColorPicker.TabIndex = 1;
            //
            // label1
            //
            this.label1.LoadingBegin();
            this.label1.FocusControl = this.BackColorPicker;
            this.label1.Location = new System.Drawing.Point(7, 89);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(57, 18);
            this.label1.Text = "Back Color";
            this.label1.LoadingEnd();
            //
            // NameTextBox
            //
            this.NameTextBox.LoadingBegin();
            this.NameTextBox.Location = new System.Drawing.Point(64, 16);
            this.NameTextBox.Name = "NameTextBox";
            this.NameTextBox.PropertyName = "Value";
            this.NameTextBox.Size = new System.Drawing.Size(136, 20);
            this.NameTextBox.TabIndex = 15;
            this.NameTextBox.LoadingEnd();
            //
            // focusLabel1
            //
            this.focusLabel1.LoadingBegin();
            this.focusLabel1.FocusControl = this.NameTextBox;
            this.focusLabel1.Location = new System.Drawing.Point(30, 18);
            this.focusLabel1.Name = "focusLabel1";
            this.focusLabel1.Size = new System.Drawing.Size(34, 14);
            this.focusLabel1.Text = "Value";
            this.focusLabel1.LoadingEnd();
            this.Controls.Add(this.NameTextBox);
            this.Controls.Add(this.focusLabel1);
            this.Controls.Add(this.ForeColorPicker);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.BackColorPicker);
            this.Controls.Add(this.FontButton);
            this.Controls.Add(this.label4);
            this.Name = "ModeComboBoxEditorPlugIn";
            this.Size = new System.Drawing.Size(416, 168);
            this.Title = "Mode ComboBox Editor";
            this.ResumeLayout(false);
        }
        #endregion

        public override void CreateSubPlugIns()
        {
            this.AddSubPlugIn(new ValueDoubleEditorPlugIn(), "Value", false);
            this.AddSubPlugIn(new ModeComboBoxItemCollectionEditorPlugIn(), "Items", false);
        }

        /// <summary>
        /// The indexes follow the order in CreateSubPlugIns. Value must be a ModeComboBox, or the
        /// as cast gives null and the access throws.
        /// </summary>
        public override void SetSubPlugInsValue()
        {
            this.SubPlugIns[0].Value = (Value as ModeComboBox).Value;
            this.SubPlugIns[1].Value = (Value as ModeComboBox).Items;
        }
    }
}
