/*
 * A designer editor panel for a segmented LED bar, built entirely in InitializeComponent as
 * labeled input controls on a fixed layout. Each of the seven editor controls names the property
 * it edits through PropertyName, and each FocusLabel points at the control it captions through
 * FocusControl.
 */
using Solvonex.Classes;
using Solvonex.Design.Plugin;
using Solvonex.Design.Plugin.EditorControls;
using Solvonex.Instrumentation;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

namespace Solvonex.Design
{
	/// <summary>
	/// Summary description for SegmentsLedBarEditorPlugIn.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class SegmentsLedBarEditorPlugIn : PlugInStandard
	{

		/// <summary>
		/// The label numbers do not follow screen order: label7 captions Color, label6 captions
		/// Separation, label8 captions Thickness, label9 captions Width, label10 captions Counts
		/// Desired and label2 captions Style.
		/// </summary>
		Solvonex.Design.Plugin.EditorControls.FocusLabel label7;
		Solvonex.Design.Plugin.EditorControls.NumericUpDown SeperationNumericUpDown;
		Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
		Solvonex.Design.Plugin.EditorControls.NumericUpDown ThicknessNumericUpDown;
		Solvonex.Design.Plugin.EditorControls.FocusLabel label8;
		Solvonex.Design.Plugin.EditorControls.NumericUpDown WidthNumericUpDown;
		Solvonex.Design.Plugin.EditorControls.FocusLabel label9;
		/// <summary>
		/// Bound to the property "CountDesired", with its maximum raised to 1000.
		/// </summary>
		Solvonex.Design.Plugin.EditorControls.NumericUpDown CountsDesiredNumericUpDown;
		Solvonex.Design.Plugin.EditorControls.FocusLabel label10;
		Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
		Solvonex.Design.Plugin.EditorControls.ComboBox StyleComboBox;
		Solvonex.Design.Plugin.EditorControls.CheckBox ShowOffSegmentsCheckBox;

		Solvonex.Design.Plugin.EditorControls.ColorPicker ColorPicker;

		private System.ComponentModel.Container components = null;

		public SegmentsLedBarEditorPlugIn()
		{
			// Creates, positions and binds every child control, with layout suspended until all
			// are added.
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			// Runs whether or not disposing is true, so the base class always gets its own cleanup
			// call.
			base.Dispose(disposing);
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.ShowOffSegmentsCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.SeperationNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.ThicknessNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.label7 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.ColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.label8 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.WidthNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.label9 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.CountsDesiredNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.label10 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.StyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			((System.ComponentModel.ISupportInitialize)(this.SeperationNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ThicknessNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.WidthNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.CountsDesiredNumericUpDown)).BeginInit();
			this.SuspendLayout();
			// 
			// ShowOffSegmentsCheckBox
			// 
			this.ShowOffSegmentsCheckBox.Location = new System.Drawing.Point(88, 0);
			this.ShowOffSegmentsCheckBox.Name = "ShowOffSegmentsCheckBox";
			this.ShowOffSegmentsCheckBox.PropertyName = "ShowOffSegments";
			this.ShowOffSegmentsCheckBox.Size = new System.Drawing.Size(136, 24);
			this.ShowOffSegmentsCheckBox.TabIndex = 0;
			this.ShowOffSegmentsCheckBox.Text = "Show Off Segments";
			// 
			// SeperationNumericUpDown
			// 
			this.SeperationNumericUpDown.Location = new System.Drawing.Point(88, 32);
			this.SeperationNumericUpDown.Name = "SeperationNumericUpDown";
			this.SeperationNumericUpDown.PropertyName = "Separation";
			this.SeperationNumericUpDown.Size = new System.Drawing.Size(48, 20);
			this.SeperationNumericUpDown.TabIndex = 1;
			this.SeperationNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label6
			// 
			this.label6.LoadingBegin();
			this.label6.FocusControl = this.SeperationNumericUpDown;
			this.label6.Location = new System.Drawing.Point(31, 31);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(57, 18);
			this.label6.Text = "Separation";
			this.label6.LoadingEnd();
			// 
			// ThicknessNumericUpDown
			// 
			this.ThicknessNumericUpDown.Location = new System.Drawing.Point(88, 56);
			this.ThicknessNumericUpDown.Name = "ThicknessNumericUpDown";
			this.ThicknessNumericUpDown.PropertyName = "Thickness";
			this.ThicknessNumericUpDown.Size = new System.Drawing.Size(48, 20);
			this.ThicknessNumericUpDown.TabIndex = 2;
			this.ThicknessNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label7
			// 
			this.label7.LoadingBegin();
			this.label7.FocusControl = this.ColorPicker;
			this.label7.Location = new System.Drawing.Point(58, 137);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(30, 18);
			this.label7.Text = "Color";
			this.label7.LoadingEnd();
			// 
			// ColorPicker
			// 
			this.ColorPicker.Location = new System.Drawing.Point(88, 136);
			this.ColorPicker.Name = "ColorPicker";
			this.ColorPicker.PropertyName = "Color";
			this.ColorPicker.Size = new System.Drawing.Size(144, 21);
			this.ColorPicker.TabIndex = 5;
			// 
			// label8
			// 
			this.label8.LoadingBegin();
			this.label8.FocusControl = this.ThicknessNumericUpDown;
			this.label8.Location = new System.Drawing.Point(35, 55);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(53, 18);
			this.label8.Text = "Thickness";
			this.label8.LoadingEnd();
			// 
			// WidthNumericUpDown
			// 
			this.WidthNumericUpDown.Location = new System.Drawing.Point(88, 104);
			this.WidthNumericUpDown.Name = "WidthNumericUpDown";
			this.WidthNumericUpDown.PropertyName = "Width";
			this.WidthNumericUpDown.Size = new System.Drawing.Size(48, 20);
			this.WidthNumericUpDown.TabIndex = 4;
			this.WidthNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label9
			// 
			this.label9.LoadingBegin();
			this.label9.FocusControl = this.WidthNumericUpDown;
			this.label9.Location = new System.Drawing.Point(56, 103);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(32, 18);
			this.label9.Text = "Width";
			this.label9.LoadingEnd();
			// 
			// CountsDesiredNumericUpDown
			// 
			this.CountsDesiredNumericUpDown.Location = new System.Drawing.Point(88, 80);
			this.CountsDesiredNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
			this.CountsDesiredNumericUpDown.Name = "CountsDesiredNumericUpDown";
			this.CountsDesiredNumericUpDown.PropertyName = "CountDesired";
			this.CountsDesiredNumericUpDown.Size = new System.Drawing.Size(48, 20);
			this.CountsDesiredNumericUpDown.TabIndex = 3;
			this.CountsDesiredNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label10
			// 
			this.label10.LoadingBegin();
			this.label10.FocusControl = this.CountsDesiredNumericUpDown;
			this.label10.Location = new System.Drawing.Point(9, 79);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(79, 18);
			this.label10.Text = "Counts Desired";
			this.label10.LoadingEnd();
			// 
			// label2
			// 
			this.label2.LoadingBegin();
			this.label2.FocusControl = this.StyleComboBox;
			this.label2.Location = new System.Drawing.Point(212, 32);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(28, 18);
			this.label2.Text = "Style";
			this.label2.LoadingEnd();
			// 
			// StyleComboBox
			// 
			this.StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.StyleComboBox.Location = new System.Drawing.Point(240, 32);
			this.StyleComboBox.MaxDropDownItems = 20;
			this.StyleComboBox.Name = "StyleComboBox";
			this.StyleComboBox.PropertyName = "Style";
			this.StyleComboBox.Size = new System.Drawing.Size(144, 21);
			this.StyleComboBox.TabIndex = 6;
			// 
			// SegmentsLedBarEditorPlugIn
			// 
			this.Controls.Add(this.label2);
			this.Controls.Add(this.StyleComboBox);
			this.Controls.Add(this.CountsDesiredNumericUpDown);
			this.Controls.Add(this.label10);
			this.Controls.Add(this.WidthNumericUpDown);
			this.Controls.Add(this.label9);
			this.Controls.Add(this.ThicknessNumericUpDown);
			this.Controls.Add(this.label8);
			this.Controls.Add(this.SeperationNumericUpDown);
			this.Controls.Add(this.label6);
			this.Controls.Add(this.ShowOffSegmentsCheckBox);
			this.Controls.Add(this.ColorPicker);
			this.Controls.Add(this.label7);
			this.Location = new System.Drawing.Point(10, 20);
			this.Name = "SegmentsLedBarEditorPlugIn";
			this.Size = new System.Drawing.Size(472, 184);
			this.Title = "Segments Editor";
			((System.ComponentModel.ISupportInitialize)(this.SeperationNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ThicknessNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.WidthNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.CountsDesiredNumericUpDown)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

	}
}
