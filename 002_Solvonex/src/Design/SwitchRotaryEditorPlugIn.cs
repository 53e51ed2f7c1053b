/*
 * Builds the top-level editor panel for a rotary switch. The panel is a fixed form of value,
 * color, font, rotation and auto-size fields, each tied to a property by its PropertyName string.
 * It also carries seven sub-editors, one for each part of the switch. CreateSubPlugIns registers
 * the sub-editors in a fixed order, and SetSubPlugInsValue hands each one the matching part of the
 * edited SwitchRotary by position, so the two lists must stay aligned.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms.Design;

namespace Solvonex.Design {
	/// <summary>
	/// ToolboxItem(false) keeps this panel out of the designer toolbox.
	/// </summary>
	[DesignerCategory("Form"), ToolboxItem(false)]
	public class SwitchRotaryEditorPlugIn : PlugInStandard {
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
		private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
		private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label4;
		private Solvonex.Design.Plugin.EditorControls.FontButton FontButton;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker ForeColorPicker;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
		/// <summary>
		/// This box is bound to the Value property, not to a name.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public SwitchRotaryEditorPlugIn() {

			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing) {
			// InitializeComponent never assigns components, so it stays null and this branch
			// disposes nothing; base.Dispose still disposes the child controls.
			if (disposing) {
				if (components != null) {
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
		private void InitializeComponent() {
			this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
			this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
			this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.SuspendLayout();
			this.label6.LoadingBegin();
			// 
			// label6
			// 
			this.label6.FocusControl = this.RotationComboBox;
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
			// FontButton
			// 
			this.FontButton.Location = new System.Drawing.Point(224, 80);
			this.FontButton.Name = "FontButton";
			this.FontButton.PropertyName = "Font";
			this.FontButton.TabIndex = 3;
			// 
			// AutoSizeCheckBox
			// 
			this.AutoSizeCheckBox.Location = new System.Drawing.Point(224, 136);
			this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
			this.AutoSizeCheckBox.PropertyName = "AutoSize";
			this.AutoSizeCheckBox.TabIndex = 0;
			this.AutoSizeCheckBox.Text = "Auto Size";
			// 
			// ForeColorPicker
			// 
			this.ForeColorPicker.Location = new System.Drawing.Point(72, 80);
			this.ForeColorPicker.Name = "ForeColorPicker";
			this.ForeColorPicker.PropertyName = "ForeColor";
			this.ForeColorPicker.Size = new System.Drawing.Size(136, 21);
			this.ForeColorPicker.TabIndex = 1;
			this.label1.LoadingBegin();
			// 
			// label1
			// 
			this.label1.FocusControl = this.BackColorPicker;
			this.label1.Location = new System.Drawing.Point(15, 105);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(57, 18);
			this.label1.Text = "Back Color";
			this.label1.LoadingEnd();
			// 
			// BackColorPicker
			// 
			this.BackColorPicker.Location = new System.Drawing.Point(72, 104);
			this.BackColorPicker.Name = "BackColorPicker";
			this.BackColorPicker.PropertyName = "BackColor";
			this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
			this.BackColorPicker.TabIndex = 2;
			this.label4.LoadingBegin();
			// 
			// label4
			// 
			this.label4.FocusControl = this.ForeColorPicker;
			this.label4.Location = new System.Drawing.Point(17, 81);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(55, 18);
			this.label4.Text = "Fore Color";
			this.label4.LoadingEnd();
			this.NameTextBox.LoadingBegin();
			// 
			// NameTextBox
			// 
			this.NameTextBox.Location = new System.Drawing.Point(72, 8);
			this.NameTextBox.Name = "NameTextBox";
			this.NameTextBox.PropertyName = "Value";
			this.NameTextBox.Size = new System.Drawing.Size(136, 20);
			this.NameTextBox.TabIndex = 21;
			this.NameTextBox.LoadingEnd();
			this.focusLabel1.LoadingBegin();
			// 
			// focusLabel1
			// 
			this.focusLabel1.FocusControl = this.NameTextBox;
			this.focusLabel1.Location = new System.Drawing.Point(38, 10);
			this.focusLabel1.Name = "focusLabel1";
			this.focusLabel1.Size = new System.Drawing.Size(34, 14);
			this.focusLabel1.Text = "Value";
			this.focusLabel1.LoadingEnd();
			// 
			// SwitchRotaryEditorPlugIn
			// 
			this.Controls.Add(this.label6);
			this.Controls.Add(this.focusLabel1);
			this.Controls.Add(this.NameTextBox);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.AutoSizeCheckBox);
			this.Controls.Add(this.ForeColorPicker);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.BackColorPicker);
			this.Controls.Add(this.FontButton);
			this.Controls.Add(this.RotationComboBox);
			this.Name = "SwitchRotaryEditorPlugIn";
			this.Size = new System.Drawing.Size(464, 208);
			this.Title = "Switch Rotary Editor";
			this.ResumeLayout(false);

		}
		#endregion

		#region Subplugins
		/// <summary>
		/// Registration order fixes each sub-editor's index in SubPlugIns, and SetSubPlugInsValue
		/// reads them by positions 0 to 6, so any insertion or reordering here must be mirrored
		/// there.
		/// </summary>
		public override void CreateSubPlugIns() {
			base.AddSubPlugIn(new ValueIntegerEditorPlugIn(), "Value", false);
			base.AddSubPlugIn(new PointerSwitchRotaryEditorPlugIn(), "Pointer", false);
			base.AddSubPlugIn(new ScaleDiscreetItemCollectionEditorPlugIn(), "Items", false);
			base.AddSubPlugIn(new ScaleDisplayDiscreetAngularEditorPlugIn(), "Scale Display", false);
			base.AddSubPlugIn(new ScaleRangeDiscreetAngularEditorPlugIn(), "Scale Range", false);
			base.AddSubPlugIn(new UIControlSwitchRotaryEditorPlugIn(), "UI Control", false);
			base.AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
		}
		public override void SetSubPlugInsValue() {

			// Value must hold a SwitchRotary, because the as-cast yields null otherwise and each
			// line then throws a NullReferenceException when it reads the member.
			this.SubPlugIns[0].Value = (this.Value as Solvonex.Instrumentation.Standard.SwitchRotary).Value;
			this.SubPlugIns[1].Value = (this.Value as Solvonex.Instrumentation.Standard.SwitchRotary).Pointer;
			this.SubPlugIns[2].Value = (this.Value as Solvonex.Instrumentation.Standard.SwitchRotary).Items;
			this.SubPlugIns[3].Value = (this.Value as Solvonex.Instrumentation.Standard.SwitchRotary).ScaleDisplay;
			this.SubPlugIns[4].Value = (this.Value as Solvonex.Instrumentation.Standard.SwitchRotary).ScaleRange;
			this.SubPlugIns[5].Value = (this.Value as Solvonex.Instrumentation.Standard.SwitchRotary).UIControl;
			this.SubPlugIns[6].Value = (this.Value as Solvonex.Instrumentation.Standard.SwitchRotary).Border;
		}
		#endregion
	}
}
