#pragma warning disable 1591

namespace Solvonex.Design
{
	using System.Windows.Forms;
	using Solvonex.Design.Plugin.EditorControls;

	[System.ComponentModel.ToolboxItem(false)]
	[System.ComponentModel.DesignerCategory("Form")]
	public class SevenSegmentIntegerEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
		private Solvonex.Design.Plugin.EditorControls.CheckBox ShowSignCheckBox;
		private System.Windows.Forms.GroupBox groupBox2;
		private Solvonex.Design.Plugin.EditorControls.ComboBox DigitLeadingStyleComboBox;
		private Solvonex.Design.Plugin.EditorControls.NumericUpDown DigitSpacingNumericUpDown;
		private Solvonex.Design.Plugin.EditorControls.NumericUpDown DigitCountNumericUpDown;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label5;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label7;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label8;
		private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label3;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
		private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;
		private System.ComponentModel.Container components = null;

		public SevenSegmentIntegerEditorPlugIn()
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

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.ShowSignCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.DigitLeadingStyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.DigitSpacingNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.DigitCountNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.label5 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.label7 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.label8 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
			this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.groupBox2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.DigitSpacingNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.DigitCountNumericUpDown)).BeginInit();
			this.SuspendLayout();
			// 
			// AutoSizeCheckBox
			// 
			
			this.AutoSizeCheckBox.PropertyName = "AutoSize";
			this.AutoSizeCheckBox.Location = new System.Drawing.Point(216, 192);
			this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
			this.AutoSizeCheckBox.TabIndex = 0;
			this.AutoSizeCheckBox.Text = "Auto Size";
			// 
			// ShowSignCheckBox
			// 
			
			this.ShowSignCheckBox.PropertyName = "ShowSign";
			this.ShowSignCheckBox.Location = new System.Drawing.Point(64, 56);
			this.ShowSignCheckBox.Name = "ShowSignCheckBox";
			this.ShowSignCheckBox.TabIndex = 3;
			this.ShowSignCheckBox.Text = "Show Sign";
			// 
			// groupBox2
			// 
			this.groupBox2.Controls.Add(this.DigitLeadingStyleComboBox);
			this.groupBox2.Controls.Add(this.DigitSpacingNumericUpDown);
			this.groupBox2.Controls.Add(this.DigitCountNumericUpDown);
			this.groupBox2.Controls.Add(this.label5);
			this.groupBox2.Controls.Add(this.label7);
			this.groupBox2.Controls.Add(this.label8);
			this.groupBox2.Location = new System.Drawing.Point(224, 18);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size(216, 104);
			this.groupBox2.TabIndex = 1;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "Digit";
			// 
			// DigitLeadingStyleComboBox
			// 
			this.DigitLeadingStyleComboBox.PropertyName = "DigitLeadingStyle";
			this.DigitLeadingStyleComboBox.Location = new System.Drawing.Point(88, 72);
			this.DigitLeadingStyleComboBox.Name = "DigitLeadingStyleComboBox";
			this.DigitLeadingStyleComboBox.Size = new System.Drawing.Size(121, 21);
			this.DigitLeadingStyleComboBox.TabIndex = 2;
			this.DigitLeadingStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			// 
			// DigitSpacingNumericUpDown
			// 
			this.DigitSpacingNumericUpDown.PropertyName = "DigitSpacing";
			this.DigitSpacingNumericUpDown.Location = new System.Drawing.Point(88, 48);
			this.DigitSpacingNumericUpDown.Name = "DigitSpacingNumericUpDown";
			this.DigitSpacingNumericUpDown.Size = new System.Drawing.Size(48, 20);
			this.DigitSpacingNumericUpDown.TabIndex = 1;
			this.DigitSpacingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// DigitCountNumericUpDown
			// 
			this.DigitCountNumericUpDown.PropertyName = "DigitCount";
			this.DigitCountNumericUpDown.Location = new System.Drawing.Point(88, 24);
			this.DigitCountNumericUpDown.Name = "DigitCountNumericUpDown";
			this.DigitCountNumericUpDown.Size = new System.Drawing.Size(48, 20);
			this.DigitCountNumericUpDown.TabIndex = 0;
			this.DigitCountNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label5
			// 
			this.label5.LoadingBegin();
			this.label5.FocusControl = this.DigitLeadingStyleComboBox;
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(70, 18);
			this.label5.Location = new System.Drawing.Point(18, 72);
			this.label5.Text = "Leading Style";
			this.label5.LoadingEnd();
			// 
			// label7
			// 
			this.label7.LoadingBegin();
			this.label7.FocusControl = this.DigitSpacingNumericUpDown;
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(43, 18);
			this.label7.Location = new System.Drawing.Point(45, 47);
			this.label7.Text = "Spacing";
			this.label7.LoadingEnd();
			// 
			// label8
			// 
			this.label8.LoadingBegin();
			this.label8.FocusControl = this.DigitCountNumericUpDown;
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(33, 18);
			this.label8.Location = new System.Drawing.Point(55, 23);
			this.label8.Text = "Count";
			this.label8.LoadingEnd();
			// 
			// RotationComboBox
			// 
			this.RotationComboBox.PropertyName = "Rotation";
			this.RotationComboBox.Location = new System.Drawing.Point(64, 192);
			this.RotationComboBox.Name = "RotationComboBox";
			this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
			this.RotationComboBox.TabIndex = 4;
			this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			// 
			// label3
			// 
			this.label3.LoadingBegin();
			this.label3.FocusControl = this.RotationComboBox;
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(45, 18);
			this.label3.Location = new System.Drawing.Point(19, 192);
			this.label3.Text = "Rotation";
			this.label3.LoadingEnd();
			// 
			// BackColorPicker
			// 
			this.BackColorPicker.PropertyName = "BackColor";
			this.BackColorPicker.Location = new System.Drawing.Point(64, 160);
			this.BackColorPicker.Name = "BackColorPicker";
			this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
			this.BackColorPicker.TabIndex = 2;
			// 
			// label1
			// 
			this.label1.LoadingBegin();
			this.label1.FocusControl = this.BackColorPicker;
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(57, 18);
			this.label1.Location = new System.Drawing.Point(7, 161);
			this.label1.Text = "Back Color";
			this.label1.LoadingEnd();
			// 
			// NameTextBox
			// 
			this.NameTextBox.LoadingBegin();
			this.NameTextBox.PropertyName = "Value";
			this.NameTextBox.Location = new System.Drawing.Point(64, 24);
			this.NameTextBox.Name = "NameTextBox";
			this.NameTextBox.Size = new System.Drawing.Size(136, 20);
			this.NameTextBox.TabIndex = 15;
			this.NameTextBox.LoadingEnd();
			// 
			// focusLabel1
			// 
			this.focusLabel1.LoadingBegin();
			this.focusLabel1.FocusControl = this.NameTextBox;
			this.focusLabel1.Name = "focusLabel1";
			this.focusLabel1.Size = new System.Drawing.Size(34, 14);
			this.focusLabel1.Location = new System.Drawing.Point(30, 26);
			this.focusLabel1.Text = "Value";
			this.focusLabel1.LoadingEnd();
			// 
			// SevenSegmentIntegerEditorPlugIn
			// 

			this.Controls.Add(this.NameTextBox);
			this.Controls.Add(this.focusLabel1);
			this.Controls.Add(this.BackColorPicker);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.RotationComboBox);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.groupBox2);
			this.Controls.Add(this.ShowSignCheckBox);
			this.Controls.Add(this.AutoSizeCheckBox);
			this.Name = "SevenSegmentIntegerEditorPlugIn";
			this.Size = new System.Drawing.Size(472, 256);
			this.Title = "Seven-Segment Integer Editor";
			this.groupBox2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.DigitSpacingNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.DigitCountNumericUpDown)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion

		#region Override methods and properties

		public override void CreateSubPlugIns()
		{
			AddSubPlugIn(new ValueLongEditorPlugIn(), "Value", false);
			AddSubPlugIn(new Segment7EditorPlugIn(), "Segment", false);
			AddSubPlugIn(new OutlineEditorPlugIn(), "Outline", false);
			AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
		}

		public override void SetSubPlugInsValue()
		{
			SubPlugIns[0].Value = (this.Value as Solvonex.Instrumentation.Standard.SevenSegmentInteger).Value;
			SubPlugIns[1].Value = (this.Value as Solvonex.Instrumentation.Standard.SevenSegmentInteger).Segment;
			SubPlugIns[2].Value = (this.Value as Solvonex.Instrumentation.Standard.SevenSegmentInteger).Outline;
			SubPlugIns[3].Value = (this.Value as Solvonex.Instrumentation.Standard.SevenSegmentInteger).Border;
		}

		#endregion
	}
}
#pragma warning restore 1591
