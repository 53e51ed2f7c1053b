/*
 * Builds a designer editor page whose controls each bind, through PropertyName, to one property of
 * the edited object: ShowOffSegments, Separation, Thickness, Width, Style and Color. The
 * constructor lays out every control in InitializeComponent, each FocusLabel names the control it
 * focuses, and Dispose releases the optional components container before calling the base class.
 */
using Solvonex.Classes;
using Solvonex.Design.Plugin;
using Solvonex.Design.Plugin.EditorControls;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor panel for a LedSpiral's segments; Width is the width of the ring.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class SegmentsLedSpiralEditorPlugIn : PlugInStandard
	{

		/// <summary>
		/// Labels the ColorPicker, not a numeric field; each label is paired with its control only
		/// through FocusControl.
		/// </summary>
		Solvonex.Design.Plugin.EditorControls.FocusLabel label7;
		Solvonex.Design.Plugin.EditorControls.NumericUpDown SeparationNumericUpDown;
		Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
		Solvonex.Design.Plugin.EditorControls.NumericUpDown ThicknessNumericUpDown;
		Solvonex.Design.Plugin.EditorControls.FocusLabel label8;
		Solvonex.Design.Plugin.EditorControls.NumericUpDown WidthNumericUpDown;
		Solvonex.Design.Plugin.EditorControls.FocusLabel label9;
		Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
		Solvonex.Design.Plugin.EditorControls.ComboBox StyleComboBox;
		Solvonex.Design.Plugin.EditorControls.CheckBox ShowOffSegmentsCheckBox;

		Solvonex.Design.Plugin.EditorControls.ColorPicker ColorPicker;

		/// <summary>
		/// Stays null unless the designer adds components that need disposal; Dispose checks for
		/// null before using it.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// All binding to the segments comes from the PropertyName values set here.
		/// </summary>
		public SegmentsLedSpiralEditorPlugIn()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Managed components are released only on an explicit Dispose, not when called from a
			// finalizer.
			if(disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			// Called on both paths, whether or not disposing is true.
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
			this.SeparationNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.ThicknessNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.label7 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.ColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.label8 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.WidthNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.label9 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.StyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			((System.ComponentModel.ISupportInitialize)(this.SeparationNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ThicknessNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.WidthNumericUpDown)).BeginInit();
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
			// SeparationNumericUpDown
			// 
			this.SeparationNumericUpDown.Location = new System.Drawing.Point(88, 32);
			this.SeparationNumericUpDown.Name = "SeparationNumericUpDown";
			this.SeparationNumericUpDown.PropertyName = "Separation";
			this.SeparationNumericUpDown.Size = new System.Drawing.Size(48, 20);
			this.SeparationNumericUpDown.TabIndex = 1;
			this.SeparationNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label6
			// 
			this.label6.LoadingBegin();
			this.label6.FocusControl = this.SeparationNumericUpDown;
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
			this.label7.Location = new System.Drawing.Point(58, 113);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(30, 18);
			this.label7.Text = "Color";
			this.label7.LoadingEnd();
			// 
			// ColorPicker
			// 
			this.ColorPicker.Location = new System.Drawing.Point(88, 112);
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
			this.WidthNumericUpDown.Location = new System.Drawing.Point(88, 80);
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
			this.label9.Location = new System.Drawing.Point(56, 79);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(32, 18);
			this.label9.Text = "Width";
			this.label9.LoadingEnd();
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
			// SegmentsLedSpiralEditorPlugIn
			// 
			this.Controls.Add(this.label2);
			this.Controls.Add(this.StyleComboBox);
			this.Controls.Add(this.WidthNumericUpDown);
			this.Controls.Add(this.label9);
			this.Controls.Add(this.ThicknessNumericUpDown);
			this.Controls.Add(this.label8);
			this.Controls.Add(this.SeparationNumericUpDown);
			this.Controls.Add(this.label6);
			this.Controls.Add(this.ShowOffSegmentsCheckBox);
			this.Controls.Add(this.ColorPicker);
			this.Controls.Add(this.label7);
			this.Location = new System.Drawing.Point(10, 20);
			this.Name = "SegmentsLedSpiralEditorPlugIn";
			this.Size = new System.Drawing.Size(472, 160);
			this.Title = "Segments Editor";
			((System.ComponentModel.ISupportInitialize)(this.SeparationNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ThicknessNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.WidthNumericUpDown)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

	}
}
