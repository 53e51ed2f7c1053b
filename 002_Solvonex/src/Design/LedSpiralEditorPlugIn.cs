/*
 * Builds the design-time editor panel for a LedSpiral. The panel has a value edit box, an
 * inner-radius spinner capped at 1000, a back-color picker, a drop-down-only rotation list and an
 * auto-size check box, and each names the property it edits through PropertyName. CreateSubPlugIns
 * registers five child editors in a fixed order, and SetSubPlugInsValue fills them by position
 * from the edited LedSpiral, so both methods must list the children in the same order.
 */
using System;
using Solvonex.Instrumentation.Standard;
using Solvonex.Design.Plugin.EditorControls;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing;
using System.Drawing.Design;
using Solvonex.Design;
using Solvonex.Design.Plugin;

namespace Solvonex.Design
{
    [ToolboxItem(false)]
    [DesignerCategory("Form")]
    public class LedSpiralEditorPlugIn : PlugInStandard
    {
        private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
        private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label7;
        private Solvonex.Design.Plugin.EditorControls.NumericUpDown InnerRadiusNumericUpDown;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
        private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
        private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;
        private System.ComponentModel.Container components = null;

        public LedSpiralEditorPlugIn()
        {
            InitializeComponent();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary>
        /// Each FocusLabel is set up between LoadingBegin and LoadingEnd and points FocusControl at
        /// the input beside it. The spinner is configured between the BeginInit and EndInit calls
        /// of ISupportInitialize.
        /// </summary>
        private void InitializeComponent()
        {
            this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.InnerRadiusNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
            this.label7 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
            this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            ((System.ComponentModel.ISupportInitialize)(this.InnerRadiusNumericUpDown)).BeginInit();
            this.SuspendLayout();
            this.AutoSizeCheckBox.Location = new System.Drawing.Point(216, 112);
            this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
            this.AutoSizeCheckBox.PropertyName = "AutoSize";
            this.AutoSizeCheckBox.TabIndex = 0;
            this.AutoSizeCheckBox.Text = "Auto Size";
            this.label6.LoadingBegin();
            this.label6.FocusControl = this.RotationComboBox;
            this.label6.Location = new System.Drawing.Point(27, 112);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(45, 18);
            this.label6.Text = "Rotation";
            this.label6.LoadingEnd();
            this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.RotationComboBox.Location = new System.Drawing.Point(72, 112);
            this.RotationComboBox.Name = "RotationComboBox";
            this.RotationComboBox.PropertyName = "Rotation";
            this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
            this.RotationComboBox.TabIndex = 3;
            this.InnerRadiusNumericUpDown.Location = new System.Drawing.Point(72, 40);
            this.InnerRadiusNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.InnerRadiusNumericUpDown.Name = "InnerRadiusNumericUpDown";
            this.InnerRadiusNumericUpDown.PropertyName = "InnerRadius";
            this.InnerRadiusNumericUpDown.Size = new System.Drawing.Size(56, 20);
            this.InnerRadiusNumericUpDown.TabIndex = 2;
            this.InnerRadiusNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.label7.LoadingBegin();
            this.label7.FocusControl = this.InnerRadiusNumericUpDown;
            this.label7.Location = new System.Drawing.Point(6, 39);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(66, 18);
            this.label7.Text="Inner Radius";
            this.label7.LoadingEnd();
            this.BackColorPicker.Location = new System.Drawing.Point(72, 80);
            this.BackColorPicker.Name = "BackColorPicker";
            this.BackColorPicker.PropertyName = "BackColor";
            this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
            this.BackColorPicker.TabIndex = 1;
            this.label1.LoadingBegin();
            this.label1.FocusControl = this.BackColorPicker;
            this.label1.Location = new System.Drawing.Point(15, 81);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(57, 18);
            this.label1.Text = "Back Color";
            this.label1.LoadingEnd();
            this.NameTextBox.LoadingBegin();
            this.NameTextBox.Location = new System.Drawing.Point(72, 8);
            this.NameTextBox.Name = "NameTextBox";
            this.NameTextBox.PropertyName = "Value";
            this.NameTextBox.Size = new System.Drawing.Size(136, 20);
            this.NameTextBox.TabIndex = 13;
            this.NameTextBox.LoadingEnd();
            this.focusLabel1.LoadingBegin();
            this.focusLabel1.FocusControl = this.NameTextBox;
            this.focusLabel1.Location = new System.Drawing.Point(38, 10);
            this.focusLabel1.Name = "focusLabel1";
            this.focusLabel1.Size = new System.Drawing.Size(34, 14);
            this.focusLabel1.Text = "Value";
            this.focusLabel1.LoadingEnd();
            this.Controls.Add(this.NameTextBox);
            this.Controls.Add(this.focusLabel1);
            this.Controls.Add(this.BackColorPicker);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.InnerRadiusNumericUpDown);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.RotationComboBox);
            this.Controls.Add(this.AutoSizeCheckBox);
            this.Name = "LedSpiralEditorPlugIn";
            this.Size = new System.Drawing.Size(440, 160);
            this.Title = "Led Spiral Editor";
            ((System.ComponentModel.ISupportInitialize)(this.InnerRadiusNumericUpDown)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion

        public override void CreateSubPlugIns()
        {
            // The order of these calls fixes the indexes that SetSubPlugInsValue uses: Value is 0
            // and Segments is 1, through to Border at 4.
            AddSubPlugIn(new ValueDoubleEditorPlugIn(), "Value", false);
            AddSubPlugIn(new SegmentsLedSpiralEditorPlugIn(), "Segments", false);
            AddSubPlugIn(new ColorSectionCollectionEditorPlugIn(), "Color Sections", false);
            AddSubPlugIn(new ScaleRangeAngularEditorPlugIn(), "Scale Range", false);
            AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
        }

        public override void SetSubPlugInsValue()
        {
        	// Value must be a LedSpiral; otherwise the as cast gives null and the first member
        	// access throws.
        	SubPlugIns[0].Value = (Value as LedSpiral).Value;
        	SubPlugIns[1].Value = (Value as LedSpiral).Segments;
        	SubPlugIns[2].Value = (Value as LedSpiral).ColorSections;
        	SubPlugIns[3].Value = (Value as LedSpiral).ScaleRange;
        	SubPlugIns[4].Value = (Value as LedSpiral).Border;
        }
        
    }
}
