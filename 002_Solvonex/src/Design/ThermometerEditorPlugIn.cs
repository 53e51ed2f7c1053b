/*
 * Builds the designer editor panel for a thermometer instrument. InitializeComponent lays out a
 * fixed set of editor controls, each given a PropertyName string such as "Rotation", "Font" or
 * "ForeColor", and labels tied to their inputs through FocusControl. CreateSubPlugIns registers
 * five child editors. SetSubPlugInsValue then hands each child the matching part of the
 * Thermometer held in Value, so it must run after CreateSubPlugIns has filled SubPlugIns.
 */
using Solvonex.Classes;
using Solvonex.Design.Plugin.EditorControls;
using System;
using System.Drawing;
using System.Windows.Forms;
using Solvonex.Instrumentation.Standard;
using Solvonex.Design.Plugin;

namespace Solvonex.Design
{
	/// <summary>
	/// Summary description for ThermometerEditorPlugIn.
	/// </summary>
	/// 
	[System.ComponentModel.DesignerCategory("Form")]
	[System.ComponentModel.ToolboxItem(false)]
	public class ThermometerEditorPlugIn : PlugInStandard
	{
		/// <summary>
		/// Input controls created and positioned in InitializeComponent, where each one's
		/// PropertyName is set.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker ForeColorPicker;
		private Solvonex.Design.Plugin.EditorControls.FontButton FontButton;
		private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
		private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
		/// <summary>
		/// Labels whose FocusControl points at their input: focusLabel1 at NameTextBox, label3 at
		/// BackColorPicker, label4 at ForeColorPicker, label6 at RotationComboBox.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label3;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label4;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Initializes a new instance of the <see cref="ThermometerEditorPlugIn"/> class.
		/// </summary>
		public ThermometerEditorPlugIn()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Managed components are released only on explicit disposal; the finalizer path skips
			// them.
			if (disposing)
			{
				// InitializeComponent never assigns components, so this stays null unless other
				// code sets it.
				if(components != null)
				{
					components.Dispose();
				}
			}

			// The base cleanup runs whether or not disposing is true.
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
            this.label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
            this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.label6.LoadingBegin();
            this.label6.FocusControl = this.RotationComboBox;
            this.label3.LoadingBegin();
            this.label3.FocusControl = this.BackColorPicker;
            this.label4.LoadingBegin();
            this.label4.FocusControl = this.ForeColorPicker;
            this.NameTextBox.LoadingBegin();
            this.focusLabel1.LoadingBegin();
            this.focusLabel1.FocusControl = this.NameTextBox;
            this.SuspendLayout();
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(27, 136);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(45, 18);
            this.label6.Text = "Rotation";
            this.label6.LoadingEnd();
            // 
            // RotationComboBox
            // 
            this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.RotationComboBox.Location = new System.Drawing.Point(72, 136);
            this.RotationComboBox.Name = "RotationComboBox";
            this.RotationComboBox.PropertyName = "Rotation";
            this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
            this.RotationComboBox.TabIndex = 4;
            // 
            // AutoSizeCheckBox
            // 
            this.AutoSizeCheckBox.Location = new System.Drawing.Point(224, 136);
            this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
            this.AutoSizeCheckBox.PropertyName = "AutoSize";
            this.AutoSizeCheckBox.TabIndex = 0;
            this.AutoSizeCheckBox.Text = "Auto Size";
            // 
            // FontButton
            // 
            this.FontButton.Location = new System.Drawing.Point(224, 80);
            this.FontButton.Name = "FontButton";
            this.FontButton.PropertyName = "Font";
            this.FontButton.TabIndex = 3;
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(15, 105);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(57, 18);
            this.label3.Text = "Back Color";
            this.label3.LoadingEnd();
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(17, 81);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(55, 18);
            this.label4.Text = "Fore Color";
            this.label4.LoadingEnd();
            // 
            // ForeColorPicker
            // 
            this.ForeColorPicker.Location = new System.Drawing.Point(72, 80);
            this.ForeColorPicker.Name = "ForeColorPicker";
            this.ForeColorPicker.PropertyName = "ForeColor";
            this.ForeColorPicker.Size = new System.Drawing.Size(136, 21);
            this.ForeColorPicker.TabIndex = 1;
            // 
            // BackColorPicker
            // 
            this.BackColorPicker.Location = new System.Drawing.Point(72, 104);
            this.BackColorPicker.Name = "BackColorPicker";
            this.BackColorPicker.PropertyName = "BackColor";
            this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
            this.BackColorPicker.TabIndex = 2;
            // 
            // NameTextBox
            // 
            this.NameTextBox.Location = new System.Drawing.Point(72, 8);
            this.NameTextBox.Name = "NameTextBox";
            this.NameTextBox.PropertyName = "Value";
            this.NameTextBox.Size = new System.Drawing.Size(136, 20);
            this.NameTextBox.TabIndex = 21;
            this.NameTextBox.LoadingEnd();
            // 
            // focusLabel1
            // 
            this.focusLabel1.Location = new System.Drawing.Point(38, 10);
            this.focusLabel1.Name = "focusLabel1";
            this.focusLabel1.Size = new System.Drawing.Size(34, 14);
            this.focusLabel1.Text = "Value";
            this.focusLabel1.LoadingEnd();
            // 
            // ThermometerEditorPlugIn
            // 
            this.Controls.Add(this.label6);
            this.Controls.Add(this.RotationComboBox);
            this.Controls.Add(this.AutoSizeCheckBox);
            this.Controls.Add(this.FontButton);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.ForeColorPicker);
            this.Controls.Add(this.BackColorPicker);
            this.Controls.Add(this.NameTextBox);
            this.Controls.Add(this.focusLabel1);
            this.Name = "ThermometerEditorPlugIn";
            this.Size = new System.Drawing.Size(536, 184);
            this.Title = "Thermometer Editor";
            this.ResumeLayout(false);
        }
        #endregion

		#region Sub-plug-ins
		/// <summary>
		/// The order of these five calls fixes each child editor's index in SubPlugIns, which
		/// SetSubPlugInsValue reads by position.
		/// </summary>
		public override void CreateSubPlugIns()
		{
			// The string is the child editor's caption; "Value" here edits the thermometer's Value
			// object.
			AddSubPlugIn(new ValueDoubleEditorPlugIn(), "Value", false);
			AddSubPlugIn(new PointerThermometerEditorPlugIn(), "Pointer", false);
			AddSubPlugIn(new ScaleDisplayLinearEditorPlugIn(), "Scale Display", false);
			AddSubPlugIn(new ScaleRangeLinearEditorPlugIn(), "Scale Range", false);
			AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
		}

		public override void SetSubPlugInsValue()
		{
			// Indexes 0 to 4 follow the order in CreateSubPlugIns; reordering or inserting a
			// sub-editor there without updating these lines hands each editor another editor's
			// object.
			// The "as" cast yields null when Value is not a Thermometer, and then each of these
			// lines throws NullReferenceException.
			SubPlugIns[0].Value = (Value as Thermometer).Value;
			SubPlugIns[1].Value = (Value as Thermometer).Pointer;
			SubPlugIns[2].Value = (Value as Thermometer).ScaleDisplay;
			SubPlugIns[3].Value = (Value as Thermometer).ScaleRange;
			SubPlugIns[4].Value = (Value as Thermometer).Border;
		}
		#endregion
	}
}
