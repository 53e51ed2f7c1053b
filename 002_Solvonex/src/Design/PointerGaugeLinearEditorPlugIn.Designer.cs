namespace Solvonex.Design
{

  partial class PointerGaugeLinearEditorPlugIn
  {
    private System.ComponentModel.Container components = null;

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
      this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.SizeNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
      this.ValueEditLabel = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.VisibleCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
      this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.MarginNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
      this.ValueEdit = new Solvonex.Design.Plugin.EditorControls.EditBox();
      this.ColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
      this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.StyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
      ((System.ComponentModel.ISupportInitialize)(this.SizeNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.MarginNumericUpDown)).BeginInit();
      this.SuspendLayout();
      // label2
      this.label2.FocusControl = this.SizeNumericUpDown;
      this.label2.Location = new System.Drawing.Point(47, 135);
      this.label2.Name = "label2";
      this.label2.Size = new System.Drawing.Size(25, 18);
      this.label2.Text = "Size";
      // SizeNumericUpDown
      this.SizeNumericUpDown.Location = new System.Drawing.Point(72, 136);
      this.SizeNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
      this.SizeNumericUpDown.Name = "SizeNumericUpDown";
      this.SizeNumericUpDown.PropertyName = "Size";
      this.SizeNumericUpDown.Size = new System.Drawing.Size(56, 20);
      this.SizeNumericUpDown.TabIndex = 2;
      this.SizeNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // ValueEditLabel
      this.ValueEditLabel.FocusControl = this.ValueEdit;
      this.ValueEditLabel.Location = new System.Drawing.Point(38, 42);
      this.ValueEditLabel.Name = "ValueEditLabel";
      this.ValueEditLabel.Size = new System.Drawing.Size(34, 14);
      this.ValueEditLabel.Text = "Value";
      // label4
      this.label4.FocusControl = this.ColorPicker;
      this.label4.Location = new System.Drawing.Point(42, 105);
      this.label4.Name = "label4";
      this.label4.Size = new System.Drawing.Size(30, 18);
      this.label4.Text = "Color";
      // VisibleCheckBox
      this.VisibleCheckBox.Location = new System.Drawing.Point(72, 8);
      this.VisibleCheckBox.Name = "VisibleCheckBox";
      this.VisibleCheckBox.PropertyName = "Visible";
      this.VisibleCheckBox.TabIndex = 0;
      this.VisibleCheckBox.Text = "Visible";
      // label1
      this.label1.FocusControl = this.MarginNumericUpDown;
      this.label1.Location = new System.Drawing.Point(35, 159);
      this.label1.Name = "label1";
      this.label1.Size = new System.Drawing.Size(37, 18);
      this.label1.Text = "Margin";
      // MarginNumericUpDown
      this.MarginNumericUpDown.Location = new System.Drawing.Point(72, 160);
      this.MarginNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
      this.MarginNumericUpDown.Name = "MarginNumericUpDown";
      this.MarginNumericUpDown.PropertyName = "Margin";
      this.MarginNumericUpDown.Size = new System.Drawing.Size(56, 20);
      this.MarginNumericUpDown.TabIndex = 3;
      this.MarginNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // ValueEdit
      this.ValueEdit.Location = new System.Drawing.Point(72, 40);
      this.ValueEdit.Name = "ValueEdit";
      this.ValueEdit.PropertyName = "Value";
      this.ValueEdit.Size = new System.Drawing.Size(136, 20);
      this.ValueEdit.TabIndex = 4;
      // ColorPicker
      this.ColorPicker.Location = new System.Drawing.Point(72, 104);
      this.ColorPicker.Name = "ColorPicker";
      this.ColorPicker.PropertyName = "Color";
      this.ColorPicker.Size = new System.Drawing.Size(144, 21);
      this.ColorPicker.TabIndex = 1;
      // label6
      this.label6.FocusControl = this.StyleComboBox;
      this.label6.Location = new System.Drawing.Point(44, 72);
      this.label6.Name = "label6";
      this.label6.Size = new System.Drawing.Size(28, 18);
      this.label6.Text = "Style";
      // StyleComboBox
      this.StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.StyleComboBox.Location = new System.Drawing.Point(72, 72);
      this.StyleComboBox.Name = "StyleComboBox";
      this.StyleComboBox.PropertyName = "Style";
      this.StyleComboBox.Size = new System.Drawing.Size(121, 21);
      this.StyleComboBox.TabIndex = 8;
      // PointerGaugeLinearEditorPlugIn
      this.Controls.Add(this.MarginNumericUpDown);
      this.Controls.Add(this.StyleComboBox);
      this.Controls.Add(this.ValueEdit);
      this.Controls.Add(this.label6);
      this.Controls.Add(this.label1);
      this.Controls.Add(this.VisibleCheckBox);
      this.Controls.Add(this.label4);
      this.Controls.Add(this.ValueEditLabel);
      this.Controls.Add(this.ColorPicker);
      this.Controls.Add(this.label2);
      this.Controls.Add(this.SizeNumericUpDown);
      this.Name = "PointerGaugeLinearEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 224);
      ((System.ComponentModel.ISupportInitialize)(this.SizeNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.MarginNumericUpDown)).EndInit();
      this.ResumeLayout(false);

    }

    #endregion
    
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
    private Solvonex.Design.Plugin.EditorControls.NumericUpDown SizeNumericUpDown;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel ValueEditLabel;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label4;
    private Solvonex.Design.Plugin.EditorControls.CheckBox VisibleCheckBox;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
    private Solvonex.Design.Plugin.EditorControls.NumericUpDown MarginNumericUpDown;
    private Solvonex.Design.Plugin.EditorControls.EditBox ValueEdit;
    private Solvonex.Design.Plugin.EditorControls.ColorPicker ColorPicker;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
    private Solvonex.Design.Plugin.EditorControls.ComboBox StyleComboBox;

  }
}
