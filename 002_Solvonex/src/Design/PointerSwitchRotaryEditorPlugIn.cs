/*
 * Lays out a designer panel for editing a rotary switch pointer. It holds a style drop-down list,
 * width and length numeric boxes capped at 1000, and a color picker, each given a PropertyName
 * string and paired with a FocusLabel pointing at it. The constructor builds everything through
 * one call to InitializeComponent.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using Solvonex.Classes;
using Solvonex.Design.Plugin;


namespace Solvonex.Design
{
	/// <summary>
	/// Editor plug-in for rotary switch pointers.
	/// </summary>
	[System.ComponentModel.DesignerCategory("Form")]
	[System.ComponentModel.ToolboxItem(false)]
	public class PointerSwitchRotaryEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.NumericUpDown WidthNumericUpDown;
		private Solvonex.Design.Plugin.EditorControls.NumericUpDown LengthNumericUpDown;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label3;
		private Solvonex.Design.Plugin.EditorControls.ComboBox StyleComboBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label4;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker ColorPicker;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		
		public PointerSwitchRotaryEditorPlugIn()
		{
			//
			// Required for Windows Form Designer support
			//

			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components is never assigned in this class, so the null check skips it and only the
			// base class disposes anything.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// BeginInit on both numeric boxes and SuspendLayout come first so Maximum and the other
		/// settings apply as a batch; EndInit and ResumeLayout run only after every control is
		/// added.
		/// </summary>
		private void InitializeComponent()
		{
			label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			WidthNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.LengthNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.StyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.ColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			((System.ComponentModel.ISupportInitialize)(this.WidthNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.LengthNumericUpDown)).BeginInit();
			this.SuspendLayout();
			label1.LoadingBegin();
			// 
			// label1
			// 
			label1.FocusControl = WidthNumericUpDown;
			label1.Location = new System.Drawing.Point(32, 47);
			label1.Name = "label1";
			label1.Size = new System.Drawing.Size(32, 18);
			label1.Text = "Width";
			label1.LoadingEnd();
			// 
			// WidthNumericUpDown
			// 
			WidthNumericUpDown.Location = new System.Drawing.Point(64, 48);
			WidthNumericUpDown.Maximum = new decimal(new int[] { 1000,0,0,0});
			WidthNumericUpDown.Name = "WidthNumericUpDown";
			WidthNumericUpDown.PropertyName = "Width";
			WidthNumericUpDown.Size = new System.Drawing.Size(48, 20);
			WidthNumericUpDown.TabIndex = 1;
			WidthNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// LengthNumericUpDown
			// 
			this.LengthNumericUpDown.Location = new System.Drawing.Point(64, 72);
			this.LengthNumericUpDown.Maximum = new decimal(new int[] { 1000,0,0,0});
			this.LengthNumericUpDown.Name = "LengthNumericUpDown";
			this.LengthNumericUpDown.PropertyName = "Length";
			this.LengthNumericUpDown.Size = new System.Drawing.Size(48, 20);
			this.LengthNumericUpDown.TabIndex = 2;
			this.LengthNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			label2.LoadingBegin();
			// 
			// label2
			// 
			label2.FocusControl = this.LengthNumericUpDown;
			label2.Location = new System.Drawing.Point(27, 71);
			label2.Name = "label2";
			label2.Size = new System.Drawing.Size(37, 18);
			label2.Text = "Length";
			label2.LoadingEnd();
			label3.LoadingBegin();
			// 
			// label3
			// 
			label3.FocusControl = this.StyleComboBox;
			label3.Location = new System.Drawing.Point(36, 8);
			label3.Name = "label3";
			label3.Size = new System.Drawing.Size(28, 18);
			label3.Text = "Style";
			label3.LoadingEnd();
			// 
			// StyleComboBox
			// 
			this.StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.StyleComboBox.Location = new System.Drawing.Point(64, 8);
			this.StyleComboBox.MaxDropDownItems = 20;
			this.StyleComboBox.Name = "StyleComboBox";
			this.StyleComboBox.PropertyName = "Style";
			this.StyleComboBox.Size = new System.Drawing.Size(144, 21);
			this.StyleComboBox.TabIndex = 0;
			this.label4.LoadingBegin();
			// 
			// label4
			// 
			this.label4.FocusControl = this.ColorPicker;
			this.label4.Location = new System.Drawing.Point(34, 113);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(30, 18);
			this.label4.Text = "Color";
			this.label4.LoadingEnd();
			// 
			// ColorPicker
			// 
			this.ColorPicker.Location = new System.Drawing.Point(64, 112);
			this.ColorPicker.Name = "ColorPicker";
			this.ColorPicker.PropertyName = "Color";
			this.ColorPicker.TabIndex = 3;
			// 
			// PointerSwitchRotaryEditorPlugIn
			// 
			this.Controls.Add(label1);
			this.Controls.Add(WidthNumericUpDown);
			this.Controls.Add(label2);
			this.Controls.Add(label3);
			this.Controls.Add(this.StyleComboBox);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.ColorPicker);
			this.Controls.Add(this.LengthNumericUpDown);
			this.Name = "PointerSwitchRotaryEditorPlugIn";
			this.Size = new System.Drawing.Size(592,288);
			this.Title = "Pointer Editor";
			((System.ComponentModel.ISupportInitialize)(this.WidthNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.LengthNumericUpDown)).EndInit();
			this.ResumeLayout(false);
		}
	}
}
