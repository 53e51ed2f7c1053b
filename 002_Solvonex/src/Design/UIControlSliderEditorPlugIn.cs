/*
 * Builds the designer editor panel for a slider's input settings. It edits the same four
 * properties as the knob editor, "MouseControlStyle", "KeyboardEnabled", "MouseWheelEnabled" and
 * "FocusRectangleShow", through one drop-down list and three check boxes. It differs only in
 * layout: inputs sit at x 128 instead of 112 and the panel is 360 by 128.
 */
using System.ComponentModel;
using System.Drawing;
using Solvonex.Instrumentation.Standard;
using Solvonex.Design.Plugin.EditorControls;
using Solvonex.Design.Plugin;


namespace Solvonex.Design
{
    /// <summary>
    /// Summary description for UIControlSliderEditorPlugIn.
    /// </summary>
    /// 
    [System.ComponentModel.DesignerCategory("Form")]
    [System.ComponentModel.ToolboxItem(false)]
    public class UIControlSliderEditorPlugIn : PlugInStandard
    {

        /// <summary>
        /// label2 focuses MouseControlStyleComboBox. The check boxes are stacked 24 pixels apart,
        /// at y 48, 72 and 96.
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
        /// Initializes a new instance of the <see cref="UIControlSliderEditorPlugIn"/> class.
        /// </summary>
        public UIControlSliderEditorPlugIn()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Managed components are released only on explicit disposal; components stays null
            // unless other code sets it.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }

            // The base cleanup runs on both disposal paths.
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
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
            this.KeyboardEnabledCheckBox.Location = new System.Drawing.Point(128, 48);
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
            this.label2.Location = new System.Drawing.Point(26, 16);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(102, 18);
            this.label2.Text = "Mouse Control Style";
            this.label2.LoadingEnd();
            // 
            // MouseControlStyleComboBox
            // 
            this.MouseControlStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.MouseControlStyleComboBox.Location = new System.Drawing.Point(128, 16);
            this.MouseControlStyleComboBox.MaxDropDownItems = 20;
            this.MouseControlStyleComboBox.Name = "MouseControlStyleComboBox";
            this.MouseControlStyleComboBox.PropertyName = "MouseControlStyle";
            this.MouseControlStyleComboBox.Size = new System.Drawing.Size(144, 21);
            this.MouseControlStyleComboBox.TabIndex = 0;
            // 
            // MouseWheelEnabledCheckBox
            // 
            this.MouseWheelEnabledCheckBox.Location = new System.Drawing.Point(128, 72);
            this.MouseWheelEnabledCheckBox.Name = "MouseWheelEnabledCheckBox";
            this.MouseWheelEnabledCheckBox.PropertyName = "MouseWheelEnabled";
            this.MouseWheelEnabledCheckBox.Size = new System.Drawing.Size(144, 24);
            this.MouseWheelEnabledCheckBox.TabIndex = 2;
            this.MouseWheelEnabledCheckBox.Text = "Mouse Wheel Enabled";
            // 
            // FocusRectangleShowCheckBox
            // 
            this.FocusRectangleShowCheckBox.Location = new System.Drawing.Point(128, 96);
            this.FocusRectangleShowCheckBox.Name = "FocusRectangleShowCheckBox";
            this.FocusRectangleShowCheckBox.PropertyName = "FocusRectangleShow";
            this.FocusRectangleShowCheckBox.Size = new System.Drawing.Size(144, 24);
            this.FocusRectangleShowCheckBox.TabIndex = 3;
            this.FocusRectangleShowCheckBox.Text = "Focus Rectangle Show";
            // 
            // UIControlSliderEditorPlugIn
            // 
            this.Controls.Add(this.label2);
            this.Controls.Add(this.MouseControlStyleComboBox);
            this.Controls.Add(this.FocusRectangleShowCheckBox);
            this.Controls.Add(this.MouseWheelEnabledCheckBox);
            this.Controls.Add(this.KeyboardEnabledCheckBox);
            this.Name = "UIControlSliderEditorPlugIn";
            this.Size = new System.Drawing.Size(360, 128);
            this.Title = "UI Control Editor";
            this.ResumeLayout(false);
        }
        #endregion
    }
}
