/*
 * Builds a designer page for a discreet scale's markers: style and bevel-style drop-down lists, a
 * size spinner capped at 1000, and a color picker. Each label hands focus to its control. The
 * discreet angular and linear display pages each add this page as their Markers sub-page.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of the position markers of a discreet scale.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class ScaleDiscreetMarkerEditorPlugIn : PlugInStandard
  {
    private ComboBox StyleComboBox;
    private FocusLabel StyleLabel;
    private ComboBox BevelStyleComboBox;
    private FocusLabel BevelStyleLabel;
    /// <summary>
    /// The upper bound of 1000 is set in InitializeComponent.
    /// </summary>
    private NumericUpDown SizeNumericUpDown;
    private FocusLabel SizeLabel;
    private ColorPicker ColorColorPicker;
    private FocusLabel ColorLabel;

    public ScaleDiscreetMarkerEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      StyleComboBox = new ComboBox();
      StyleLabel = new FocusLabel();
      BevelStyleComboBox = new ComboBox();
      BevelStyleLabel = new FocusLabel();
      SizeNumericUpDown = new NumericUpDown();
      SizeLabel = new FocusLabel();
      ColorColorPicker = new ColorPicker();
      ColorLabel = new FocusLabel();
      this.SuspendLayout();
      // StyleComboBox
      StyleLabel.LoadingBegin();
      StyleLabel.FocusControl = StyleComboBox;
      StyleLabel.Location = new System.Drawing.Point(8, 10);
      StyleLabel.Name = "StyleLabel";
      StyleLabel.Size = new System.Drawing.Size(104, 18);
      StyleLabel.Text = "Style";
      StyleLabel.LoadingEnd();
      StyleComboBox.Location = new System.Drawing.Point(112, 8);
      StyleComboBox.Name = "StyleComboBox";
      StyleComboBox.PropertyName = "Style";
      StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      StyleComboBox.Size = new System.Drawing.Size(136, 21);
      StyleComboBox.TabIndex = 0;
      // BevelStyleComboBox
      BevelStyleLabel.LoadingBegin();
      BevelStyleLabel.FocusControl = BevelStyleComboBox;
      BevelStyleLabel.Location = new System.Drawing.Point(8, 36);
      BevelStyleLabel.Name = "BevelStyleLabel";
      BevelStyleLabel.Size = new System.Drawing.Size(104, 18);
      BevelStyleLabel.Text = "Bevel Style";
      BevelStyleLabel.LoadingEnd();
      BevelStyleComboBox.Location = new System.Drawing.Point(112, 34);
      BevelStyleComboBox.Name = "BevelStyleComboBox";
      BevelStyleComboBox.PropertyName = "BevelStyle";
      BevelStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      BevelStyleComboBox.Size = new System.Drawing.Size(136, 21);
      BevelStyleComboBox.TabIndex = 1;
      // SizeNumericUpDown
      SizeLabel.LoadingBegin();
      SizeLabel.FocusControl = SizeNumericUpDown;
      SizeLabel.Location = new System.Drawing.Point(8, 62);
      SizeLabel.Name = "SizeLabel";
      SizeLabel.Size = new System.Drawing.Size(104, 18);
      SizeLabel.Text = "Size";
      SizeLabel.LoadingEnd();
      ((System.ComponentModel.ISupportInitialize)(SizeNumericUpDown)).BeginInit();
      SizeNumericUpDown.Location = new System.Drawing.Point(112, 60);
      SizeNumericUpDown.Name = "SizeNumericUpDown";
      SizeNumericUpDown.PropertyName = "Size";
      SizeNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      SizeNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      SizeNumericUpDown.Size = new System.Drawing.Size(56, 20);
      SizeNumericUpDown.TabIndex = 2;
      ((System.ComponentModel.ISupportInitialize)(SizeNumericUpDown)).EndInit();
      // ColorColorPicker
      ColorLabel.LoadingBegin();
      ColorLabel.FocusControl = ColorColorPicker;
      ColorLabel.Location = new System.Drawing.Point(8, 88);
      ColorLabel.Name = "ColorLabel";
      ColorLabel.Size = new System.Drawing.Size(104, 18);
      ColorLabel.Text = "Color";
      ColorLabel.LoadingEnd();
      ColorColorPicker.Location = new System.Drawing.Point(112, 86);
      ColorColorPicker.Name = "ColorColorPicker";
      ColorColorPicker.PropertyName = "Color";
      ColorColorPicker.Size = new System.Drawing.Size(136, 21);
      ColorColorPicker.TabIndex = 3;
      // ScaleDiscreetMarkerEditorPlugIn
      this.Controls.Add(StyleComboBox);
      this.Controls.Add(StyleLabel);
      this.Controls.Add(BevelStyleComboBox);
      this.Controls.Add(BevelStyleLabel);
      this.Controls.Add(SizeNumericUpDown);
      this.Controls.Add(SizeLabel);
      this.Controls.Add(ColorColorPicker);
      this.Controls.Add(ColorLabel);
      this.Name = "ScaleDiscreetMarkerEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 122);
      this.Title = "Markers Editor";
      this.ResumeLayout(false);
    }
  }
}
