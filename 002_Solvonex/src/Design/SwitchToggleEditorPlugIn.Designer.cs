namespace Solvonex.Design
{
	partial class SwitchToggleEditorPlugIn
	{
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if( disposing && ( components != null ) )
				components.Dispose();
			base.Dispose( disposing );
		}

		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.ValueCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.SuspendLayout();
			// 
			// label6
			// 
			this.label6.FocusControl = this.RotationComboBox;
			this.label6.Location = new System.Drawing.Point(27, 104);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(45, 18);
			this.label6.Text = "Rotation";
			// 
			// RotationComboBox
			// 
			this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.RotationComboBox.Location = new System.Drawing.Point(72, 104);
			this.RotationComboBox.Name = "RotationComboBox";
			this.RotationComboBox.PropertyName = "Rotation";
			this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
			this.RotationComboBox.TabIndex = 2;
			// 
			// label1
			// 
			this.label1.FocusControl = this.BackColorPicker;
			this.label1.Location = new System.Drawing.Point(15, 73);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(57, 18);
			this.label1.Text = "Back Color";
			// 
			// AutoSizeCheckBox
			// 
			this.AutoSizeCheckBox.Location = new System.Drawing.Point(224, 104);
			this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
			this.AutoSizeCheckBox.PropertyName = "AutoSize";
			this.AutoSizeCheckBox.TabIndex = 0;
			this.AutoSizeCheckBox.Text = "Auto Size";
			// 
			// BackColorPicker
			// 
			this.BackColorPicker.Location = new System.Drawing.Point(72, 72);
			this.BackColorPicker.Name = "BackColorPicker";
			this.BackColorPicker.PropertyName = "BackColor";
			this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
			this.BackColorPicker.TabIndex = 1;
			// 
			// ValueCheckBox
			// 
			this.ValueCheckBox.Location = new System.Drawing.Point(72, 8);
			this.ValueCheckBox.Name = "ValueCheckBox";
			this.ValueCheckBox.PropertyName = "Value";
			this.ValueCheckBox.TabIndex = 11;
			this.ValueCheckBox.Text = "Value";
			// 
			// SwitchToggleEditorPlugIn
			// 
			this.Controls.Add(this.ValueCheckBox);
			this.Controls.Add(this.AutoSizeCheckBox);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.BackColorPicker);
			this.Controls.Add(this.label6);
			this.Controls.Add(this.RotationComboBox);
			this.Name = "SwitchToggleEditorPlugIn";
			this.Size = new System.Drawing.Size(432, 152);
			this.Title = "Switch Toggle Editor";
			this.ResumeLayout(false);

		}

		private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
		private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
		private Solvonex.Design.Plugin.EditorControls.CheckBox ValueCheckBox;
	}
}
