/*
 * Builds the top page of the slider editor: labelled inputs tagged with PropertyNames such as
 * ForeColor, BackColor, Font, Rotation, AutoSize and Value, plus six sub-pages. CreateSubPlugIns
 * registers the sub-pages in a set order. SetSubPlugInsValue then gives each sub-page the matching
 * member of the edited Slider by position, so the two methods must change together.
 */
using System;
using Solvonex.Design.Plugin.EditorControls;
namespace Solvonex.Design {
    [System.ComponentModel.ToolboxItem(false)]
    [System.ComponentModel.DesignerCategory("Form")]
    public class SliderEditorPlugIn : PlugInStandard {
		private FocusLabel label6;
		private ComboBox RotationComboBox;
		private CheckBox AutoSizeCheckBox;
		private FocusLabel label1;
		private FocusLabel label4;
		private FontButton FontButton;
		private ColorPicker ForeColorPicker;
		private ColorPicker BackColorPicker;
		/// <summary>
		/// Despite its field name, this box is tagged with the PropertyName Value and labelled
		/// Value.
		/// </summary>
		private EditBox NameTextBox;
		private FocusLabel focusLabel1;
        private System.ComponentModel.Container components = null;

        public SliderEditorPlugIn() {
            InitializeComponent();
        }

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent() {
			this.label6 = new FocusLabel();
			this.RotationComboBox = new ComboBox();
			this.AutoSizeCheckBox = new CheckBox();
			this.label1 = new FocusLabel();
			this.label4 = new FocusLabel();
			this.FontButton = new FontButton();
			this.ForeColorPicker = new ColorPicker();
			this.BackColorPicker = new ColorPicker();
			this.NameTextBox = new EditBox();
			this.focusLabel1 = new FocusLabel();
			this.SuspendLayout();
			// 
			// label6
			// 
			this.label6.LoadingBegin();
			this.label6.FocusControl = this.RotationComboBox;
			this.label6.Location = new System.Drawing.Point(27, 128);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(45, 18);
			this.label6.Text = "Rotation";
			this.label6.LoadingEnd();
			// 
			// RotationComboBox
			// 
			this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.RotationComboBox.Location = new System.Drawing.Point(72, 128);
			this.RotationComboBox.Name = "RotationComboBox";
			this.RotationComboBox.PropertyName = "Rotation";
			this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
			this.RotationComboBox.TabIndex = 4;
			// 
			// AutoSizeCheckBox
			// 
			this.AutoSizeCheckBox.Location = new System.Drawing.Point(224, 128);
			this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
			this.AutoSizeCheckBox.PropertyName = "AutoSize";
			this.AutoSizeCheckBox.TabIndex = 0;
			this.AutoSizeCheckBox.Text = "Auto Size";
			// 
			// label1
			// 
			this.label1.LoadingBegin();
			this.label1.FocusControl = this.BackColorPicker;
			this.label1.Location = new System.Drawing.Point(15, 97);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(57, 18);
			this.label1.Text = "Back Color";
			this.label1.LoadingEnd();
			// 
			// label4
			// 
			this.label4.LoadingBegin();
			this.label4.FocusControl = this.ForeColorPicker;
			this.label4.Location = new System.Drawing.Point(17, 73);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(55, 18);
			this.label4.Text = "Fore Color";
			this.label4.LoadingEnd();
			// 
			// FontButton
			// 
			this.FontButton.Location = new System.Drawing.Point(224, 72);
			this.FontButton.Name = "FontButton";
			this.FontButton.PropertyName = "Font";
			this.FontButton.TabIndex = 3;
			// 
			// ForeColorPicker
			// 
			this.ForeColorPicker.Location = new System.Drawing.Point(72, 72);
			this.ForeColorPicker.Name = "ForeColorPicker";
			this.ForeColorPicker.PropertyName = "ForeColor";
			this.ForeColorPicker.Size = new System.Drawing.Size(136, 21);
			this.ForeColorPicker.TabIndex = 1;
			// 
			// BackColorPicker
			// 
			this.BackColorPicker.Location = new System.Drawing.Point(72, 96);
			this.BackColorPicker.Name = "BackColorPicker";
			this.BackColorPicker.PropertyName = "BackColor";
			this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
			this.BackColorPicker.TabIndex = 2;
			// 
			// NameTextBox
			// 
			this.NameTextBox.LoadingBegin();
			this.NameTextBox.Location = new System.Drawing.Point(72, 8);
			this.NameTextBox.Name = "NameTextBox";
			this.NameTextBox.PropertyName = "Value";
			this.NameTextBox.Size = new System.Drawing.Size(136, 20);
			this.NameTextBox.TabIndex = 17;
			this.NameTextBox.LoadingEnd();
			// 
			// focusLabel1
			// 
			this.focusLabel1.LoadingBegin();
			this.focusLabel1.FocusControl = this.NameTextBox;
			this.focusLabel1.Location = new System.Drawing.Point(38, 10);
			this.focusLabel1.Name = "focusLabel1";
			this.focusLabel1.Size = new System.Drawing.Size(34, 14);
			this.focusLabel1.Text = "Value";
			this.focusLabel1.LoadingEnd();
			// 
			// SliderEditorPlugIn
			// 
			this.Controls.Add(this.focusLabel1);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.BackColorPicker);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.FontButton);
			this.Controls.Add(this.label6);
			this.Controls.Add(this.AutoSizeCheckBox);
			this.Controls.Add(this.RotationComboBox);
			this.Controls.Add(this.ForeColorPicker);
			this.Controls.Add(this.NameTextBox);
			this.Name = "SliderEditorPlugIn";
			this.Size = new System.Drawing.Size(496, 256);
			this.Title = "Slider Editor";
			this.ResumeLayout(false);
        }

        #region Creation of SubPlugIns
        /// <summary>
        /// Registration order fixes each sub-page's index in SubPlugIns: 0 Value, 1 Pointer, 2
        /// Scale Display, 3 Scale Range, 4 UI Control, 5 Border.
        /// </summary>
        public override void CreateSubPlugIns() {
            AddSubPlugIn(new ValueDoubleEditorPlugIn(), "Value", false);
            AddSubPlugIn(new PointerSliderEditorPlugIn(), "Pointer", false);
			AddSubPlugIn(new ScaleDisplayLinearEditorPlugIn(), "Scale Display", false);
			AddSubPlugIn(new ScaleRangeLinearEditorPlugIn(), "Scale Range", false);
			AddSubPlugIn(new UIControlSliderEditorPlugIn(), "UI Control", false); 
			AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
        }

        /// <summary>
        /// Sets the Values of the SubPlugIns.
        /// </summary>
        public override void SetSubPlugInsValue() {
            // Value must be a Slider; otherwise the as-cast yields null and the member access
            // throws.
            SubPlugIns[0].Value = (Value as Solvonex.Instrumentation.Standard.Slider).Value;
            SubPlugIns[1].Value = (Value as Solvonex.Instrumentation.Standard.Slider).Pointer;
            SubPlugIns[2].Value = (Value as Solvonex.Instrumentation.Standard.Slider).ScaleDisplay;
            SubPlugIns[3].Value = (Value as Solvonex.Instrumentation.Standard.Slider).ScaleRange;
			SubPlugIns[4].Value = (Value as Solvonex.Instrumentation.Standard.Slider).UIControl;
			SubPlugIns[5].Value = (Value as Solvonex.Instrumentation.Standard.Slider).Border;
        }
        #endregion
    }
}
