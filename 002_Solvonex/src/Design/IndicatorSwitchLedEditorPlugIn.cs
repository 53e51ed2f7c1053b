/*
 * Lays out seven rows 26 pixels apart on a 384 by 202 page. They hold an alignment drop-down list,
 * three spin boxes for height in percent and the two margins (each capped at 1000), and two colour
 * pickers, with the inactive-auto check box last at the left edge. Tab indices run from 0 to 6,
 * top to bottom.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of the indicator strip of an LED switch: its side, size, margins and colours.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class IndicatorSwitchLedEditorPlugIn : PlugInStandard
  {
    private ComboBox AlignmentComboBox;
    private FocusLabel AlignmentLabel;
    private NumericUpDown HeightNumericUpDown;
    private FocusLabel HeightLabel;
    private NumericUpDown MarginOffsetNumericUpDown;
    private FocusLabel MarginOffsetLabel;
    private NumericUpDown MarginSidesNumericUpDown;
    private FocusLabel MarginSidesLabel;
    private ColorPicker ColorActiveColorPicker;
    private FocusLabel ColorActiveLabel;
    private ColorPicker ColorInactiveColorPicker;
    private FocusLabel ColorInactiveLabel;
    private CheckBox ColorInactiveAutoCheckBox;

    public IndicatorSwitchLedEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      AlignmentComboBox = new ComboBox();
      AlignmentLabel = new FocusLabel();
      HeightNumericUpDown = new NumericUpDown();
      HeightLabel = new FocusLabel();
      MarginOffsetNumericUpDown = new NumericUpDown();
      MarginOffsetLabel = new FocusLabel();
      MarginSidesNumericUpDown = new NumericUpDown();
      MarginSidesLabel = new FocusLabel();
      ColorActiveColorPicker = new ColorPicker();
      ColorActiveLabel = new FocusLabel();
      ColorInactiveColorPicker = new ColorPicker();
      ColorInactiveLabel = new FocusLabel();
      ColorInactiveAutoCheckBox = new CheckBox();
      this.SuspendLayout();
      // AlignmentComboBox
      AlignmentLabel.LoadingBegin();
      AlignmentLabel.Location = new System.Drawing.Point(8, 10);
      AlignmentLabel.Name = "AlignmentLabel";
      AlignmentLabel.Size = new System.Drawing.Size(104, 18);
      AlignmentLabel.Text = "Alignment";
      AlignmentLabel.FocusControl = AlignmentComboBox;
      AlignmentLabel.LoadingEnd();
      AlignmentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      AlignmentComboBox.Location = new System.Drawing.Point(112, 8);
      AlignmentComboBox.Name = "AlignmentComboBox";
      AlignmentComboBox.PropertyName = "Alignment";
      AlignmentComboBox.Size = new System.Drawing.Size(136, 21);
      AlignmentComboBox.TabIndex = 0;
      // HeightNumericUpDown
      HeightLabel.LoadingBegin();
      HeightLabel.Location = new System.Drawing.Point(8, 36);
      HeightLabel.Name = "HeightLabel";
      HeightLabel.Size = new System.Drawing.Size(104, 18);
      HeightLabel.Text = "Height (%)";
      HeightLabel.FocusControl = HeightNumericUpDown;
      HeightLabel.LoadingEnd();
      HeightNumericUpDown.Location = new System.Drawing.Point(112, 34);
      HeightNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      HeightNumericUpDown.Name = "HeightNumericUpDown";
      HeightNumericUpDown.PropertyName = "Height";
      HeightNumericUpDown.Size = new System.Drawing.Size(56, 20);
      HeightNumericUpDown.TabIndex = 1;
      // MarginOffsetNumericUpDown
      MarginOffsetLabel.LoadingBegin();
      MarginOffsetLabel.Location = new System.Drawing.Point(8, 62);
      MarginOffsetLabel.Name = "MarginOffsetLabel";
      MarginOffsetLabel.Size = new System.Drawing.Size(104, 18);
      MarginOffsetLabel.Text = "Margin Offset";
      MarginOffsetLabel.FocusControl = MarginOffsetNumericUpDown;
      MarginOffsetLabel.LoadingEnd();
      MarginOffsetNumericUpDown.Location = new System.Drawing.Point(112, 60);
      MarginOffsetNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      MarginOffsetNumericUpDown.Name = "MarginOffsetNumericUpDown";
      MarginOffsetNumericUpDown.PropertyName = "MarginOffset";
      MarginOffsetNumericUpDown.Size = new System.Drawing.Size(56, 20);
      MarginOffsetNumericUpDown.TabIndex = 2;
      // MarginSidesNumericUpDown
      MarginSidesLabel.LoadingBegin();
      MarginSidesLabel.Location = new System.Drawing.Point(8, 88);
      MarginSidesLabel.Name = "MarginSidesLabel";
      MarginSidesLabel.Size = new System.Drawing.Size(104, 18);
      MarginSidesLabel.Text = "Margin Sides";
      MarginSidesLabel.FocusControl = MarginSidesNumericUpDown;
      MarginSidesLabel.LoadingEnd();
      MarginSidesNumericUpDown.Location = new System.Drawing.Point(112, 86);
      MarginSidesNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      MarginSidesNumericUpDown.Name = "MarginSidesNumericUpDown";
      MarginSidesNumericUpDown.PropertyName = "MarginSides";
      MarginSidesNumericUpDown.Size = new System.Drawing.Size(56, 20);
      MarginSidesNumericUpDown.TabIndex = 3;
      // ColorActiveColorPicker
      ColorActiveLabel.LoadingBegin();
      ColorActiveLabel.Location = new System.Drawing.Point(8, 114);
      ColorActiveLabel.Name = "ColorActiveLabel";
      ColorActiveLabel.Size = new System.Drawing.Size(104, 18);
      ColorActiveLabel.Text = "Color Active";
      ColorActiveLabel.FocusControl = ColorActiveColorPicker;
      ColorActiveLabel.LoadingEnd();
      ColorActiveColorPicker.Location = new System.Drawing.Point(112, 112);
      ColorActiveColorPicker.Name = "ColorActiveColorPicker";
      ColorActiveColorPicker.PropertyName = "ColorActive";
      ColorActiveColorPicker.Size = new System.Drawing.Size(136, 21);
      ColorActiveColorPicker.TabIndex = 4;
      // ColorInactiveColorPicker
      ColorInactiveLabel.LoadingBegin();
      ColorInactiveLabel.Location = new System.Drawing.Point(8, 140);
      ColorInactiveLabel.Name = "ColorInactiveLabel";
      ColorInactiveLabel.Size = new System.Drawing.Size(104, 18);
      ColorInactiveLabel.Text = "Color Inactive";
      ColorInactiveLabel.FocusControl = ColorInactiveColorPicker;
      ColorInactiveLabel.LoadingEnd();
      ColorInactiveColorPicker.Location = new System.Drawing.Point(112, 138);
      ColorInactiveColorPicker.Name = "ColorInactiveColorPicker";
      ColorInactiveColorPicker.PropertyName = "ColorInactive";
      ColorInactiveColorPicker.Size = new System.Drawing.Size(136, 21);
      ColorInactiveColorPicker.TabIndex = 5;
      // ColorInactiveAutoCheckBox
      ColorInactiveAutoCheckBox.Location = new System.Drawing.Point(8, 164);
      ColorInactiveAutoCheckBox.Name = "ColorInactiveAutoCheckBox";
      ColorInactiveAutoCheckBox.PropertyName = "ColorInactiveAuto";
      ColorInactiveAutoCheckBox.Size = new System.Drawing.Size(160, 24);
      ColorInactiveAutoCheckBox.TabIndex = 6;
      ColorInactiveAutoCheckBox.Text = "Color Inactive Auto";
      // IndicatorSwitchLedEditorPlugIn
      this.Controls.Add(AlignmentComboBox);
      this.Controls.Add(AlignmentLabel);
      this.Controls.Add(HeightNumericUpDown);
      this.Controls.Add(HeightLabel);
      this.Controls.Add(MarginOffsetNumericUpDown);
      this.Controls.Add(MarginOffsetLabel);
      this.Controls.Add(MarginSidesNumericUpDown);
      this.Controls.Add(MarginSidesLabel);
      this.Controls.Add(ColorActiveColorPicker);
      this.Controls.Add(ColorActiveLabel);
      this.Controls.Add(ColorInactiveColorPicker);
      this.Controls.Add(ColorInactiveLabel);
      this.Controls.Add(ColorInactiveAutoCheckBox);
      this.Name = "IndicatorSwitchLedEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 202);
      this.Title = "Indicator Editor";
      this.ResumeLayout(false);
    }
  }
}
