/*
 * Builds a seven-segment display page of two colour pickers, two check boxes and two numeric
 * fields, each bound by PropertyName. The labels hand focus to their editors.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of the Segment of a seven-segment display: the lit and unlit colours, whether
  /// unlit segments show, and the glyph size and segment separation.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class Segment7EditorPlugIn : PlugInStandard
  {
    private ColorPicker ColorOnPicker;
    private FocusLabel ColorOnLabel;
    private ColorPicker ColorOffPicker;
    private FocusLabel ColorOffLabel;
    /// <summary>
    /// Starts a second column at x 224, right of the ColorOff picker, which ends at 72 + 136 = 208.
    /// </summary>
    private CheckBox ColorOffAutoCheckBox;
    private CheckBox ShowOffSegmentsCheckBox;
    /// <summary>
    /// Both numeric boxes are bracketed by ISupportInitialize BeginInit and EndInit, which are
    /// closed only after the boxes join Controls.
    /// </summary>
    private NumericUpDown SizeNumericUpDown;
    private FocusLabel SizeLabel;
    private NumericUpDown SeparationNumericUpDown;
    private FocusLabel SeparationLabel;

    public Segment7EditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      ColorOnPicker = new ColorPicker();
      ColorOnLabel = new FocusLabel();
      ColorOffPicker = new ColorPicker();
      ColorOffLabel = new FocusLabel();
      ColorOffAutoCheckBox = new CheckBox();
      ShowOffSegmentsCheckBox = new CheckBox();
      SizeNumericUpDown = new NumericUpDown();
      SizeLabel = new FocusLabel();
      SeparationNumericUpDown = new NumericUpDown();
      SeparationLabel = new FocusLabel();
      ((System.ComponentModel.ISupportInitialize)(SizeNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(SeparationNumericUpDown)).BeginInit();
      this.SuspendLayout();
      // ColorOnPicker
      ColorOnLabel.LoadingBegin();
      ColorOnLabel.FocusControl = ColorOnPicker;
      ColorOnLabel.Location = new System.Drawing.Point(8, 10);
      ColorOnLabel.Name = "ColorOnLabel";
      ColorOnLabel.Size = new System.Drawing.Size(64, 18);
      ColorOnLabel.Text = "Color On";
      ColorOnLabel.LoadingEnd();
      ColorOnPicker.Location = new System.Drawing.Point(72, 8);
      ColorOnPicker.Name = "ColorOnPicker";
      ColorOnPicker.PropertyName = "ColorOn";
      ColorOnPicker.Size = new System.Drawing.Size(136, 21);
      ColorOnPicker.TabIndex = 0;
      // ColorOffPicker
      ColorOffLabel.LoadingBegin();
      ColorOffLabel.FocusControl = ColorOffPicker;
      ColorOffLabel.Location = new System.Drawing.Point(8, 38);
      ColorOffLabel.Name = "ColorOffLabel";
      ColorOffLabel.Size = new System.Drawing.Size(64, 18);
      ColorOffLabel.Text = "Color Off";
      ColorOffLabel.LoadingEnd();
      ColorOffPicker.Location = new System.Drawing.Point(72, 36);
      ColorOffPicker.Name = "ColorOffPicker";
      ColorOffPicker.PropertyName = "ColorOff";
      ColorOffPicker.Size = new System.Drawing.Size(136, 21);
      ColorOffPicker.TabIndex = 1;
      // ColorOffAutoCheckBox
      ColorOffAutoCheckBox.Location = new System.Drawing.Point(224, 34);
      ColorOffAutoCheckBox.Name = "ColorOffAutoCheckBox";
      ColorOffAutoCheckBox.PropertyName = "ColorOffAuto";
      ColorOffAutoCheckBox.Size = new System.Drawing.Size(120, 24);
      ColorOffAutoCheckBox.TabIndex = 2;
      ColorOffAutoCheckBox.Text = "Color Off Auto";
      // ShowOffSegmentsCheckBox
      ShowOffSegmentsCheckBox.Location = new System.Drawing.Point(224, 62);
      ShowOffSegmentsCheckBox.Name = "ShowOffSegmentsCheckBox";
      ShowOffSegmentsCheckBox.PropertyName = "ShowOffSegments";
      ShowOffSegmentsCheckBox.Size = new System.Drawing.Size(136, 24);
      ShowOffSegmentsCheckBox.TabIndex = 3;
      ShowOffSegmentsCheckBox.Text = "Show Off Segments";
      // SizeNumericUpDown
      SizeLabel.LoadingBegin();
      SizeLabel.FocusControl = SizeNumericUpDown;
      SizeLabel.Location = new System.Drawing.Point(8, 68);
      SizeLabel.Name = "SizeLabel";
      SizeLabel.Size = new System.Drawing.Size(64, 18);
      SizeLabel.Text = "Size";
      SizeLabel.LoadingEnd();
      SizeNumericUpDown.Location = new System.Drawing.Point(72, 66);
      SizeNumericUpDown.Name = "SizeNumericUpDown";
      SizeNumericUpDown.PropertyName = "Size";
      SizeNumericUpDown.Size = new System.Drawing.Size(48, 20);
      SizeNumericUpDown.TabIndex = 4;
      SizeNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // SeparationNumericUpDown
      SeparationLabel.LoadingBegin();
      SeparationLabel.FocusControl = SeparationNumericUpDown;
      SeparationLabel.Location = new System.Drawing.Point(8, 94);
      SeparationLabel.Name = "SeparationLabel";
      SeparationLabel.Size = new System.Drawing.Size(64, 18);
      SeparationLabel.Text = "Separation";
      SeparationLabel.LoadingEnd();
      SeparationNumericUpDown.Location = new System.Drawing.Point(72, 92);
      SeparationNumericUpDown.Name = "SeparationNumericUpDown";
      SeparationNumericUpDown.PropertyName = "Separation";
      SeparationNumericUpDown.Size = new System.Drawing.Size(48, 20);
      SeparationNumericUpDown.TabIndex = 5;
      SeparationNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // Segment7EditorPlugIn
      this.Controls.Add(ColorOnPicker);
      this.Controls.Add(ColorOnLabel);
      this.Controls.Add(ColorOffPicker);
      this.Controls.Add(ColorOffLabel);
      this.Controls.Add(ColorOffAutoCheckBox);
      this.Controls.Add(ShowOffSegmentsCheckBox);
      this.Controls.Add(SizeNumericUpDown);
      this.Controls.Add(SizeLabel);
      this.Controls.Add(SeparationNumericUpDown);
      this.Controls.Add(SeparationLabel);
      this.Name = "Segment7EditorPlugIn";
      this.Size = new System.Drawing.Size(384, 128);
      this.Title = "Segment Editor";
      ((System.ComponentModel.ISupportInitialize)(SizeNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(SeparationNumericUpDown)).EndInit();
      this.ResumeLayout(false);
    }
  }
}
