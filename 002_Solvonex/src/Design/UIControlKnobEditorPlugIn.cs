/*
 * Builds the designer editor panel for a knob's input settings. InitializeComponent places one
 * drop-down list for "MouseControlStyle" and three check boxes for "KeyboardEnabled",
 * "MouseWheelEnabled" and "FocusRectangleShow", each naming its property through PropertyName. The
 * class adds no sub-editors and no code beyond construction and disposal.
 */
using Solvonex.Instrumentation.Standard;
using Solvonex.Design.Plugin.EditorControls;
using Solvonex.Design.Plugin;

namespace Solvonex.Design
{
    [System.ComponentModel.ToolboxItem(false)]
    [System.ComponentModel.DesignerCategory("Form")]
    public class UIControlKnobEditorPlugIn : PlugInStandard
    {

        /// <summary>
        /// Only label2 has a FocusControl, pointing at MouseControlStyleComboBox; the check boxes
        /// show their own Text.
        /// </summary>
        private CheckBox KeyboardEnabledCheckBox;
        private FocusLabel label2;
        private ComboBox MouseControlStyleComboBox;
        private CheckBox MouseWheelEnabledCheckBox;
        private CheckBox FocusRectangleShowCheckBox;

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// Initializes a new instance of the <see cref="UIControlKnobEditorPlugIn"/> class.
        /// </summary>
        public UIControlKnobEditorPlugIn()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Managed components are released only on explicit disposal.
            if (disposing)
            {
                // InitializeComponent never assigns components, so this check usually skips.
                if (components != null)
                {
                    components.Dispose();
                }
            }

            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.KeyboardEnabledCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.MouseControlStyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.MouseWheelEnabledCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.FocusRectangleShowCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.SuspendLayout();
            // 
            // KeyboardEnabledCheckBox
            // 
            this.KeyboardEnabledCheckBox.Location = new System.Drawing.Point(112, 40);
            this.KeyboardEnabledCheckBox.Name = "KeyboardEnabledCheckBox";
            this.KeyboardEnabledCheckBox.PropertyName = "KeyboardEnabled";
            this.KeyboardEnabledCheckBox.Size = new System.Drawing.Size(120, 24);
            this.KeyboardEnabledCheckBox.TabIndex = 1;
            this.KeyboardEnabledCheckBox.Text = "Keyboard Enabled";
            // 
            // label2
            // 
            this.label2.LoadingBegin();
            this.label2.FocusControl = this.MouseControlStyleComboBox;
            this.label2.Location = new System.Drawing.Point(10, 8);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(102, 18);
            this.label2.Text = "Mouse Control Style";
            this.label2.LoadingEnd();
            // 
            // MouseControlStyleComboBox
            // 
            this.MouseControlStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.MouseControlStyleComboBox.Location = new System.Drawing.Point(112, 8);
            this.MouseControlStyleComboBox.MaxDropDownItems = 20;
            this.MouseControlStyleComboBox.Name = "MouseControlStyleComboBox";
            this.MouseControlStyleComboBox.PropertyName = "MouseControlStyle";
            this.MouseControlStyleComboBox.Size = new System.Drawing.Size(144, 21);
            this.MouseControlStyleComboBox.TabIndex = 0;
            // 
            // MouseWheelEnabledCheckBox
            // 
            this.MouseWheelEnabledCheckBox.Location = new System.Drawing.Point(112, 64);
            this.MouseWheelEnabledCheckBox.Name = "MouseWheelEnabledCheckBox";
            this.MouseWheelEnabledCheckBox.PropertyName = "MouseWheelEnabled";
            this.MouseWheelEnabledCheckBox.Size = new System.Drawing.Size(152, 24);
            this.MouseWheelEnabledCheckBox.TabIndex = 2;
            this.MouseWheelEnabledCheckBox.Text = "Mouse Wheel Enabled";
            // 
            // FocusRectangleShowCheckBox
            // 
            this.FocusRectangleShowCheckBox.Location = new System.Drawing.Point(112, 88);
            this.FocusRectangleShowCheckBox.Name = "FocusRectangleShowCheckBox";
            this.FocusRectangleShowCheckBox.PropertyName = "FocusRectangleShow";
            this.FocusRectangleShowCheckBox.Size = new System.Drawing.Size(144, 24);
            this.FocusRectangleShowCheckBox.TabIndex = 3;
            this.FocusRectangleShowCheckBox.Text = "Focus Rectangle Show";
            // 
            // UIControlKnobEditorPlugIn
            // 
            this.Controls.Add(this.label2);
            this.Controls.Add(this.MouseControlStyleComboBox);
            this.Controls.Add(this.FocusRectangleShowCheckBox);
            this.Controls.Add(this.MouseWheelEnabledCheckBox);
            this.Controls.Add(this.KeyboardEnabledCheckBox);
            this.Name = "UIControlKnobEditorPlugIn";
            this.Size = new System.Drawing.Size(368, 136);
            this.Title = "UI Control Editor";
            this.ResumeLayout(false);
        }
        #endregion
    }
}
