/*
 * Builds the editor page of a DisplayDouble. Its own controls bind the value, colours, font,
 * rotation and auto size. Four sub-pages (value, text formatting, text layout and border) each
 * receive one part of the edited DisplayDouble. CreateSubPlugIns fills SubPlugIns, and
 * SetSubPlugInsValue hands out the parts by index, so it needs those pages to exist first.
 */
using System.ComponentModel;
using System.Windows.Forms;
using Solvonex.Classes;
using Solvonex.Instrumentation.Standard;
using Solvonex.Types;

#pragma warning disable 1591

namespace Solvonex.Design
{
	[DesignerCategory("Form")]
	[ToolboxItem(false)]
	public class DisplayDoubleEditorPlugIn : PlugInStandard
	{
		public DisplayDoubleEditorPlugIn()
		{
			//
			// Required for Win Form Designer support
			//
			InitializeComponent();
		}

		public override void CreateSubPlugIns()
		{
			// Each sub-page is added at a fixed position, and SetSubPlugInsValue reads them back
			// by index, so this order must match the indexes used there.
			AddSubPlugIn(new ValueDoubleEditorPlugIn(), "Value", false);
			AddSubPlugIn(new TextFormatDoubleAllEditorPlugIn(), "Text Formatting", false);
			AddSubPlugIn(new TextLayoutFullEditorPlugin(), "Text Layout", false);
			AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
		}

		/// <summary>
		/// Each line casts Value to DisplayDouble, so a Value of another type throws
		/// InvalidCastException, and a null one throws NullReferenceException, at index 0 before
		/// any sub-page is set.
		/// </summary>
		public override void SetSubPlugInsValue()
		{
			// Index 0 is the value page, 1 formatting, 2 layout, 3 border.
			SubPlugIns[0].Value = ((DisplayDouble)this.Value).Value;
			SubPlugIns[1].Value = ((DisplayDouble)this.Value).TextFormatting;
			SubPlugIns[2].Value = ((DisplayDouble)this.Value).TextLayout;
			SubPlugIns[3].Value = ((DisplayDouble)this.Value).Border;
		}

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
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
			this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
			this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
			this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.SuspendLayout();
			// 
			// label6
			// 
			this.label6.LoadingBegin();
			this.label6.FocusControl = this.RotationComboBox;
			this.label6.Location = new System.Drawing.Point(27, 160);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(45, 18);
			this.label6.Text = "Rotation";
			this.label6.LoadingEnd();
			// 
			// RotationComboBox
			// 
			this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.RotationComboBox.Location = new System.Drawing.Point(72, 160);
			this.RotationComboBox.Name = "RotationComboBox";
			this.RotationComboBox.PropertyName = "Rotation";
			this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
			this.RotationComboBox.TabIndex = 4;
			// 
			// FontButton
			// 
			this.FontButton.Location = new System.Drawing.Point(224, 104);
			this.FontButton.Name = "FontButton";
			this.FontButton.PropertyName = "Font";
			this.FontButton.TabIndex = 3;
			// 
			// AutoSizeCheckBox
			// 
			this.AutoSizeCheckBox.Location = new System.Drawing.Point(224, 160);
			this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
			this.AutoSizeCheckBox.PropertyName = "AutoSize";
			this.AutoSizeCheckBox.TabIndex = 0;
			this.AutoSizeCheckBox.Text = "Auto Size";
			// 
			// label1
			// 
			this.label1.LoadingBegin();
			this.label1.FocusControl = this.BackColorPicker;
			this.label1.Location = new System.Drawing.Point(13, 128);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(59, 21);
			this.label1.Text = "Back Color";
			this.label1.LoadingEnd();
			// 
			// label4
			// 
			this.label4.LoadingBegin();
			this.label4.FocusControl = this.ForeColorPicker;
			this.label4.Location = new System.Drawing.Point(15, 104);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(57, 21);
			this.label4.Text = "Fore Color";
			this.label4.LoadingEnd();
			// 
			// BackColorPicker
			// 
			this.BackColorPicker.Location = new System.Drawing.Point(72, 128);
			this.BackColorPicker.Name = "BackColorPicker";
			this.BackColorPicker.PropertyName = "BackColor";
			this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
			this.BackColorPicker.TabIndex = 2;
			// 
			// ForeColorPicker
			// 
			this.ForeColorPicker.Location = new System.Drawing.Point(72, 104);
			this.ForeColorPicker.Name = "ForeColorPicker";
			this.ForeColorPicker.PropertyName = "ForeColor";
			this.ForeColorPicker.Size = new System.Drawing.Size(136, 21);
			this.ForeColorPicker.TabIndex = 1;
			// 
			// NameTextBox
			// 
			this.NameTextBox.LoadingBegin();
			this.NameTextBox.Location = new System.Drawing.Point(72, 40);
			this.NameTextBox.Name = "NameTextBox";
			this.NameTextBox.PropertyName = "Value";
			this.NameTextBox.Size = new System.Drawing.Size(136, 20);
			this.NameTextBox.TabIndex = 13;
			this.NameTextBox.LoadingEnd();
			// 
			// focusLabel1
			// 
			this.focusLabel1.LoadingBegin();
			this.focusLabel1.FocusControl = this.NameTextBox;
			this.focusLabel1.Location = new System.Drawing.Point(38, 42);
			this.focusLabel1.Name = "focusLabel1";
			this.focusLabel1.Size = new System.Drawing.Size(34, 14);
			this.focusLabel1.Text = "Value";
			this.focusLabel1.LoadingEnd();
			// 
			// DisplayDoubleEditorPlugIn
			// 
			this.Controls.Add(this.NameTextBox);
			this.Controls.Add(this.focusLabel1);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.BackColorPicker);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.ForeColorPicker);
			this.Controls.Add(this.AutoSizeCheckBox);
			this.Controls.Add(this.FontButton);
			this.Controls.Add(this.RotationComboBox);
			this.Controls.Add(this.label6);
			this.Name = "DisplayDoubleEditorPlugIn";
			this.Size = new System.Drawing.Size(432, 216);
			this.Title = "Display Double Editor";
			this.ResumeLayout(false);

		}
		#endregion

		private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
		private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
		/// <summary>
		/// This box has tab index 0, so it takes focus before the colour pickers (1, 2), the font
		/// button (3), the rotation list (4) and the value box (13).
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label4;
		private Solvonex.Design.Plugin.EditorControls.FontButton FontButton;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker ForeColorPicker;
		/// <summary>
		/// Despite its name, this box binds to Value, and focusLabel1 is its label.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;
	}
}
#pragma warning restore 1591
