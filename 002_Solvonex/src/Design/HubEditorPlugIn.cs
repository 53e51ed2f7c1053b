/*
 * Lays out three rows on a 384 by 120 page: a visible check box, then colour and size fields with
 * labels in a 104-pixel left column. The size spin box is capped at 1000, and tab order runs top
 * to bottom.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of the hub of an angular gauge.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class HubEditorPlugIn : PlugInStandard
  {
    private CheckBox VisibleCheckBox;
    private ColorPicker ColorPicker;
    private FocusLabel ColorLabel;
    private NumericUpDown SizeNumericUpDown;
    private FocusLabel SizeLabel;

    public HubEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      VisibleCheckBox = new CheckBox();
      ColorPicker = new ColorPicker();
      ColorLabel = new FocusLabel();
      SizeNumericUpDown = new NumericUpDown();
      SizeLabel = new FocusLabel();
      this.SuspendLayout();
      // VisibleCheckBox
      VisibleCheckBox.Location = new System.Drawing.Point(8, 8);
      VisibleCheckBox.Name = "VisibleCheckBox";
      VisibleCheckBox.PropertyName = "Visible";
      VisibleCheckBox.Size = new System.Drawing.Size(100, 24);
      VisibleCheckBox.TabIndex = 0;
      VisibleCheckBox.Text = "Visible";
      // ColorPicker
      ColorLabel.LoadingBegin();
      ColorLabel.Location = new System.Drawing.Point(8, 36);
      ColorLabel.Name = "ColorLabel";
      ColorLabel.Size = new System.Drawing.Size(104, 18);
      ColorLabel.Text = "Color";
      ColorLabel.FocusControl = ColorPicker;
      ColorLabel.LoadingEnd();
      ColorPicker.Location = new System.Drawing.Point(112, 34);
      ColorPicker.Name = "ColorPicker";
      ColorPicker.PropertyName = "Color";
      ColorPicker.Size = new System.Drawing.Size(136, 21);
      ColorPicker.TabIndex = 1;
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
      // HubEditorPlugIn
      this.Controls.Add(VisibleCheckBox);
      this.Controls.Add(ColorPicker);
      this.Controls.Add(ColorLabel);
      this.Controls.Add(SizeNumericUpDown);
      this.Controls.Add(SizeLabel);
      this.Name = "HubEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 120);
      this.Title = "Hub Editor";
      this.ResumeLayout(false);
    }
  }
}
