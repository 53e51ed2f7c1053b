/*
 * Editor page for a knob's pointer: Style, Color, Size, Margin and Visible. Setting Value makes
 * the base page load each control from the property its PropertyName names, and edits are written
 * back there.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of the pointer of a knob.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class PointerKnobEditorPlugIn : PlugInStandard
  {
    private ComboBox StyleComboBox;
    private FocusLabel StyleLabel;
    private ColorPicker ColorColorPicker;
    private FocusLabel ColorLabel;
    private NumericUpDown SizeNumericUpDown;
    private FocusLabel SizeLabel;
    private NumericUpDown MarginNumericUpDown;
    private FocusLabel MarginLabel;
    private CheckBox VisibleCheckBox;

    public PointerKnobEditorPlugIn() : base()
    {
      // No sub-pages are added, so the editor form shows only this page, titled Pointer Editor.
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      StyleComboBox = new ComboBox();
      StyleLabel = new FocusLabel();
      ColorColorPicker = new ColorPicker();
      ColorLabel = new FocusLabel();
      SizeNumericUpDown = new NumericUpDown();
      SizeLabel = new FocusLabel();
      MarginNumericUpDown = new NumericUpDown();
      MarginLabel = new FocusLabel();
      VisibleCheckBox = new CheckBox();
      this.SuspendLayout();
      // StyleComboBox
      StyleLabel.LoadingBegin();
      StyleLabel.Location = new System.Drawing.Point(8, 10);
      StyleLabel.Name = "StyleLabel";
      StyleLabel.Size = new System.Drawing.Size(104, 18);
      StyleLabel.Text = "Style";
      StyleLabel.FocusControl = StyleComboBox;
      StyleLabel.LoadingEnd();
      StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      StyleComboBox.Location = new System.Drawing.Point(112, 8);
      StyleComboBox.Name = "StyleComboBox";
      StyleComboBox.PropertyName = "Style";
      StyleComboBox.Size = new System.Drawing.Size(136, 21);
      StyleComboBox.TabIndex = 0;
      // ColorColorPicker
      ColorLabel.LoadingBegin();
      ColorLabel.Location = new System.Drawing.Point(8, 36);
      ColorLabel.Name = "ColorLabel";
      ColorLabel.Size = new System.Drawing.Size(104, 18);
      ColorLabel.Text = "Color";
      ColorLabel.FocusControl = ColorColorPicker;
      ColorLabel.LoadingEnd();
      ColorColorPicker.Location = new System.Drawing.Point(112, 34);
      ColorColorPicker.Name = "ColorColorPicker";
      ColorColorPicker.PropertyName = "Color";
      ColorColorPicker.Size = new System.Drawing.Size(136, 21);
      ColorColorPicker.TabIndex = 1;
      // SizeNumericUpDown
      SizeLabel.LoadingBegin();
      SizeLabel.Location = new System.Drawing.Point(8, 62);
      SizeLabel.Name = "SizeLabel";
      SizeLabel.Size = new System.Drawing.Size(104, 18);
      SizeLabel.Text = "Size";
      SizeLabel.FocusControl = SizeNumericUpDown;
      SizeLabel.LoadingEnd();
      SizeNumericUpDown.Location = new System.Drawing.Point(112, 60);
      SizeNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      SizeNumericUpDown.Name = "SizeNumericUpDown";
      SizeNumericUpDown.PropertyName = "Size";
      SizeNumericUpDown.Size = new System.Drawing.Size(56, 20);
      SizeNumericUpDown.TabIndex = 2;
      // MarginNumericUpDown
      MarginLabel.LoadingBegin();
      MarginLabel.Location = new System.Drawing.Point(8, 88);
      MarginLabel.Name = "MarginLabel";
      MarginLabel.Size = new System.Drawing.Size(104, 18);
      MarginLabel.Text = "Margin";
      MarginLabel.FocusControl = MarginNumericUpDown;
      MarginLabel.LoadingEnd();
      MarginNumericUpDown.Location = new System.Drawing.Point(112, 86);
      MarginNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      MarginNumericUpDown.Name = "MarginNumericUpDown";
      MarginNumericUpDown.PropertyName = "Margin";
      MarginNumericUpDown.Size = new System.Drawing.Size(56, 20);
      MarginNumericUpDown.TabIndex = 3;
      // VisibleCheckBox
      VisibleCheckBox.Location = new System.Drawing.Point(8, 112);
      VisibleCheckBox.Name = "VisibleCheckBox";
      VisibleCheckBox.PropertyName = "Visible";
      VisibleCheckBox.Size = new System.Drawing.Size(160, 24);
      VisibleCheckBox.TabIndex = 4;
      VisibleCheckBox.Text = "Visible";
      // PointerKnobEditorPlugIn
      this.Controls.Add(StyleComboBox);
      this.Controls.Add(StyleLabel);
      this.Controls.Add(ColorColorPicker);
      this.Controls.Add(ColorLabel);
      this.Controls.Add(SizeNumericUpDown);
      this.Controls.Add(SizeLabel);
      this.Controls.Add(MarginNumericUpDown);
      this.Controls.Add(MarginLabel);
      this.Controls.Add(VisibleCheckBox);
      this.Name = "PointerKnobEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 150);
      this.Title = "Pointer Editor";
      this.ResumeLayout(false);
    }
  }
}
