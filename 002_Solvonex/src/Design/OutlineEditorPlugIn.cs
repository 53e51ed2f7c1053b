/*
 * Lays out the outline page: a colour picker and a thickness box, each bound by PropertyName to a
 * property of the page's Value and captioned by a FocusLabel.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of an Outline: its colour and thickness.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class OutlineEditorPlugIn : PlugInStandard
  {
    private ColorPicker ColorPicker;
    private FocusLabel ColorLabel;
    /// <summary>
    /// A loaded Thickness is clamped into this box's default Minimum..Maximum range.
    /// </summary>
    private NumericUpDown ThicknessNumericUpDown;
    private FocusLabel ThicknessLabel;

    public OutlineEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      ColorPicker = new ColorPicker();
      ColorLabel = new FocusLabel();
      ThicknessNumericUpDown = new NumericUpDown();
      ThicknessLabel = new FocusLabel();
      ((System.ComponentModel.ISupportInitialize)(ThicknessNumericUpDown)).BeginInit();
      this.SuspendLayout();
      // ColorPicker
      ColorLabel.LoadingBegin();
      ColorLabel.FocusControl = ColorPicker;
      ColorLabel.Location = new System.Drawing.Point(8, 10);
      ColorLabel.Name = "ColorLabel";
      ColorLabel.Size = new System.Drawing.Size(64, 18);
      ColorLabel.Text = "Color";
      ColorLabel.LoadingEnd();
      ColorPicker.Location = new System.Drawing.Point(72, 8);
      ColorPicker.Name = "ColorPicker";
      ColorPicker.PropertyName = "Color";
      ColorPicker.Size = new System.Drawing.Size(136, 21);
      ColorPicker.TabIndex = 0;
      // ThicknessNumericUpDown
      ThicknessLabel.LoadingBegin();
      ThicknessLabel.FocusControl = ThicknessNumericUpDown;
      ThicknessLabel.Location = new System.Drawing.Point(8, 38);
      ThicknessLabel.Name = "ThicknessLabel";
      ThicknessLabel.Size = new System.Drawing.Size(64, 18);
      ThicknessLabel.Text = "Thickness";
      ThicknessLabel.LoadingEnd();
      ThicknessNumericUpDown.Location = new System.Drawing.Point(72, 36);
      ThicknessNumericUpDown.Name = "ThicknessNumericUpDown";
      ThicknessNumericUpDown.PropertyName = "Thickness";
      ThicknessNumericUpDown.Size = new System.Drawing.Size(48, 20);
      ThicknessNumericUpDown.TabIndex = 1;
      ThicknessNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // OutlineEditorPlugIn
      this.Controls.Add(ColorPicker);
      this.Controls.Add(ColorLabel);
      this.Controls.Add(ThicknessNumericUpDown);
      this.Controls.Add(ThicknessLabel);
      this.Name = "OutlineEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 72);
      this.Title = "Outline Editor";
      ((System.ComponentModel.ISupportInitialize)(ThicknessNumericUpDown)).EndInit();
      this.ResumeLayout(false);
    }
  }
}
