namespace Solvonex.Design
{

  partial class PointerGaugeAngularEditorPlugIn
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
      label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      SizeNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
      label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      VisibleCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
      label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      MarginNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
      ColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
      label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      StyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
      NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
      focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      ((System.ComponentModel.ISupportInitialize)(SizeNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(MarginNumericUpDown)).BeginInit();
      this.SuspendLayout();
      // label2
      label2.FocusControl = SizeNumericUpDown;
      label2.Location = new System.Drawing.Point(47, 135);
      label2.Name = "label2";
      label2.Size = new System.Drawing.Size(25, 18);
      label2.Text = "Size";
      // SizeNumericUpDown
      SizeNumericUpDown.Location = new System.Drawing.Point(72, 136);
      SizeNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      SizeNumericUpDown.Name = "SizeNumericUpDown";
      SizeNumericUpDown.PropertyName = "Size";
      SizeNumericUpDown.Size = new System.Drawing.Size(56, 20);
      SizeNumericUpDown.TabIndex = 2;
      SizeNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // label4
      label4.FocusControl = ColorPicker;
      label4.Location = new System.Drawing.Point(42, 105);
      label4.Name = "label4";
      label4.Size = new System.Drawing.Size(30, 18);
      label4.Text = "Color";
      // VisibleCheckBox
      VisibleCheckBox.Location = new System.Drawing.Point(72, 8);
      VisibleCheckBox.Name = "VisibleCheckBox";
      VisibleCheckBox.PropertyName = "Visible";
      VisibleCheckBox.TabIndex = 0;
      VisibleCheckBox.Text = "Visible";
      // label1
      label1.FocusControl = MarginNumericUpDown;
      label1.Location = new System.Drawing.Point(35, 159);
      label1.Name = "label1";
      label1.Size = new System.Drawing.Size(37, 18);
      label1.Text = "Margin";
      // MarginNumericUpDown
      MarginNumericUpDown.Location = new System.Drawing.Point(72, 160);
      MarginNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      MarginNumericUpDown.Name = "MarginNumericUpDown";
      MarginNumericUpDown.PropertyName = "Margin";
      MarginNumericUpDown.Size = new System.Drawing.Size(56, 20);
      MarginNumericUpDown.TabIndex = 3;
      MarginNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      // ColorPicker
      ColorPicker.Location = new System.Drawing.Point(72, 104);
      ColorPicker.Name = "ColorPicker";
      ColorPicker.PropertyName = "Color";
      ColorPicker.Size = new System.Drawing.Size(144, 21);
      ColorPicker.TabIndex = 1;
      // label6
      label6.FocusControl = StyleComboBox;
      label6.Location = new System.Drawing.Point(44, 72);
      label6.Name = "label6";
      label6.Size = new System.Drawing.Size(28, 18);
      label6.Text = "Style";
      // StyleComboBox
      StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      StyleComboBox.Location = new System.Drawing.Point(72, 72);
      StyleComboBox.Name = "StyleComboBox";
      StyleComboBox.PropertyName = "Style";
      StyleComboBox.Size = new System.Drawing.Size(121, 21);
      StyleComboBox.TabIndex = 8;
      // NameTextBox
      NameTextBox.Location = new System.Drawing.Point(72, 40);
      NameTextBox.Name = "NameTextBox";
      NameTextBox.PropertyName = "Value";
      NameTextBox.Size = new System.Drawing.Size(136, 20);
      NameTextBox.TabIndex = 13;
      // focusLabel1
      focusLabel1.FocusControl = NameTextBox;
      focusLabel1.Location = new System.Drawing.Point(38, 42);
      focusLabel1.Name = "focusLabel1";
      focusLabel1.Size = new System.Drawing.Size(34, 14);
      focusLabel1.Text = "Value";
      // PointerGaugeAngularEditorPlugIn
      this.Controls.Add(focusLabel1);
      this.Controls.Add(NameTextBox);
      this.Controls.Add(StyleComboBox);
      this.Controls.Add(label6);
      this.Controls.Add(MarginNumericUpDown);
      this.Controls.Add(label1);
      this.Controls.Add(VisibleCheckBox);
      this.Controls.Add(label4);
      this.Controls.Add(ColorPicker);
      this.Controls.Add(label2);
      this.Controls.Add(SizeNumericUpDown);
      this.Name = "PointerGaugeAngularEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 224);
      ((System.ComponentModel.ISupportInitialize)(SizeNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(MarginNumericUpDown)).EndInit();
      this.ResumeLayout(false);
    }

    #endregion

    private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
    private Solvonex.Design.Plugin.EditorControls.NumericUpDown SizeNumericUpDown;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label4;
    private Solvonex.Design.Plugin.EditorControls.CheckBox VisibleCheckBox;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
    private Solvonex.Design.Plugin.EditorControls.NumericUpDown MarginNumericUpDown;
    private Solvonex.Design.Plugin.EditorControls.ColorPicker ColorPicker;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
    private Solvonex.Design.Plugin.EditorControls.ComboBox StyleComboBox;
    private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;


  }
}
