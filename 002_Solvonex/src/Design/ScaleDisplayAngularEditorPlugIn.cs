/*
 * Lays out a fixed-size designer page of fifteen controls for an angular scale display. It has
 * three visibility check boxes, a margin spinner capped at 1000, and text-alignment and
 * generator-style drop-down lists. Two check boxes sit directly above the start reference value
 * and minimum text width boxes. Each label passes focus to its control.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of an angular scale display.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class ScaleDisplayAngularEditorPlugIn : PlugInStandard
  {
    private CheckBox VisibleCheckBox;
    private CheckBox LineInnerVisibleCheckBox;
    private CheckBox LineOuterVisibleCheckBox;
    /// <summary>
    /// This is the only numeric spinner on the page, with an upper bound of 1000.
    /// </summary>
    private NumericUpDown MarginNumericUpDown;
    private FocusLabel MarginLabel;
    private ComboBox TextAlignmentComboBox;
    private FocusLabel TextAlignmentLabel;
    private ComboBox GeneratorStyleComboBox;
    private FocusLabel GeneratorStyleLabel;
    private CheckBox StartRefEnabledCheckBox;
    private EditBox StartRefValueTextBox;
    private FocusLabel StartRefValueLabel;
    private CheckBox TextWidthMinAutoCheckBox;
    private EditBox TextWidthMinValueTextBox;
    private FocusLabel TextWidthMinValueLabel;

    public ScaleDisplayAngularEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      VisibleCheckBox = new CheckBox();
      LineInnerVisibleCheckBox = new CheckBox();
      LineOuterVisibleCheckBox = new CheckBox();
      MarginNumericUpDown = new NumericUpDown();
      MarginLabel = new FocusLabel();
      TextAlignmentComboBox = new ComboBox();
      TextAlignmentLabel = new FocusLabel();
      GeneratorStyleComboBox = new ComboBox();
      GeneratorStyleLabel = new FocusLabel();
      StartRefEnabledCheckBox = new CheckBox();
      StartRefValueTextBox = new EditBox();
      StartRefValueLabel = new FocusLabel();
      TextWidthMinAutoCheckBox = new CheckBox();
      TextWidthMinValueTextBox = new EditBox();
      TextWidthMinValueLabel = new FocusLabel();
      this.SuspendLayout();
      // VisibleCheckBox
      VisibleCheckBox.Location = new System.Drawing.Point(8, 8);
      VisibleCheckBox.Name = "VisibleCheckBox";
      VisibleCheckBox.PropertyName = "Visible";
      VisibleCheckBox.Size = new System.Drawing.Size(100, 24);
      VisibleCheckBox.TabIndex = 0;
      VisibleCheckBox.Text = "Visible";
      // LineInnerVisibleCheckBox
      LineInnerVisibleCheckBox.Location = new System.Drawing.Point(8, 34);
      LineInnerVisibleCheckBox.Name = "LineInnerVisibleCheckBox";
      LineInnerVisibleCheckBox.PropertyName = "LineInnerVisible";
      LineInnerVisibleCheckBox.Size = new System.Drawing.Size(100, 24);
      LineInnerVisibleCheckBox.TabIndex = 1;
      LineInnerVisibleCheckBox.Text = "Line Inner Visible";
      // LineOuterVisibleCheckBox
      LineOuterVisibleCheckBox.Location = new System.Drawing.Point(8, 60);
      LineOuterVisibleCheckBox.Name = "LineOuterVisibleCheckBox";
      LineOuterVisibleCheckBox.PropertyName = "LineOuterVisible";
      LineOuterVisibleCheckBox.Size = new System.Drawing.Size(100, 24);
      LineOuterVisibleCheckBox.TabIndex = 2;
      LineOuterVisibleCheckBox.Text = "Line Outer Visible";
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
      // TextAlignmentComboBox
      TextAlignmentLabel.LoadingBegin();
      TextAlignmentLabel.Location = new System.Drawing.Point(8, 114);
      TextAlignmentLabel.Name = "TextAlignmentLabel";
      TextAlignmentLabel.Size = new System.Drawing.Size(104, 18);
      TextAlignmentLabel.Text = "Text Alignment";
      TextAlignmentLabel.FocusControl = TextAlignmentComboBox;
      TextAlignmentLabel.LoadingEnd();
      TextAlignmentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      TextAlignmentComboBox.Location = new System.Drawing.Point(112, 112);
      TextAlignmentComboBox.Name = "TextAlignmentComboBox";
      TextAlignmentComboBox.PropertyName = "TextAlignment";
      TextAlignmentComboBox.Size = new System.Drawing.Size(136, 21);
      TextAlignmentComboBox.TabIndex = 4;
      // GeneratorStyleComboBox
      GeneratorStyleLabel.LoadingBegin();
      GeneratorStyleLabel.Location = new System.Drawing.Point(8, 140);
      GeneratorStyleLabel.Name = "GeneratorStyleLabel";
      GeneratorStyleLabel.Size = new System.Drawing.Size(104, 18);
      GeneratorStyleLabel.Text = "Generator Style";
      GeneratorStyleLabel.FocusControl = GeneratorStyleComboBox;
      GeneratorStyleLabel.LoadingEnd();
      GeneratorStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      GeneratorStyleComboBox.Location = new System.Drawing.Point(112, 138);
      GeneratorStyleComboBox.Name = "GeneratorStyleComboBox";
      GeneratorStyleComboBox.PropertyName = "GeneratorStyle";
      GeneratorStyleComboBox.Size = new System.Drawing.Size(136, 21);
      GeneratorStyleComboBox.TabIndex = 5;
      // StartRefEnabledCheckBox
      StartRefEnabledCheckBox.Location = new System.Drawing.Point(8, 164);
      StartRefEnabledCheckBox.Name = "StartRefEnabledCheckBox";
      StartRefEnabledCheckBox.PropertyName = "StartRefEnabled";
      StartRefEnabledCheckBox.Size = new System.Drawing.Size(100, 24);
      StartRefEnabledCheckBox.TabIndex = 6;
      StartRefEnabledCheckBox.Text = "Start Ref Enabled";
      // StartRefValueTextBox
      StartRefValueLabel.LoadingBegin();
      StartRefValueLabel.Location = new System.Drawing.Point(8, 192);
      StartRefValueLabel.Name = "StartRefValueLabel";
      StartRefValueLabel.Size = new System.Drawing.Size(104, 18);
      StartRefValueLabel.Text = "Start Ref Value";
      StartRefValueLabel.FocusControl = StartRefValueTextBox;
      StartRefValueLabel.LoadingEnd();
      StartRefValueTextBox.LoadingBegin();
      StartRefValueTextBox.Location = new System.Drawing.Point(112, 190);
      StartRefValueTextBox.Name = "StartRefValueTextBox";
      StartRefValueTextBox.PropertyName = "StartRefValue";
      StartRefValueTextBox.Size = new System.Drawing.Size(96, 20);
      StartRefValueTextBox.TabIndex = 7;
      StartRefValueTextBox.LoadingEnd();
      // TextWidthMinAutoCheckBox
      TextWidthMinAutoCheckBox.Location = new System.Drawing.Point(8, 216);
      TextWidthMinAutoCheckBox.Name = "TextWidthMinAutoCheckBox";
      TextWidthMinAutoCheckBox.PropertyName = "TextWidthMinAuto";
      TextWidthMinAutoCheckBox.Size = new System.Drawing.Size(100, 24);
      TextWidthMinAutoCheckBox.TabIndex = 8;
      TextWidthMinAutoCheckBox.Text = "Text Width Min Auto";
      // TextWidthMinValueTextBox
      TextWidthMinValueLabel.LoadingBegin();
      TextWidthMinValueLabel.Location = new System.Drawing.Point(8, 244);
      TextWidthMinValueLabel.Name = "TextWidthMinValueLabel";
      TextWidthMinValueLabel.Size = new System.Drawing.Size(104, 18);
      TextWidthMinValueLabel.Text = "Text Width Min Value";
      TextWidthMinValueLabel.FocusControl = TextWidthMinValueTextBox;
      TextWidthMinValueLabel.LoadingEnd();
      TextWidthMinValueTextBox.LoadingBegin();
      TextWidthMinValueTextBox.Location = new System.Drawing.Point(112, 242);
      TextWidthMinValueTextBox.Name = "TextWidthMinValueTextBox";
      TextWidthMinValueTextBox.PropertyName = "TextWidthMinValue";
      TextWidthMinValueTextBox.Size = new System.Drawing.Size(96, 20);
      TextWidthMinValueTextBox.TabIndex = 9;
      TextWidthMinValueTextBox.LoadingEnd();
      // ScaleDisplayAngularEditorPlugIn
      this.Controls.Add(VisibleCheckBox);
      this.Controls.Add(LineInnerVisibleCheckBox);
      this.Controls.Add(LineOuterVisibleCheckBox);
      this.Controls.Add(MarginNumericUpDown);
      this.Controls.Add(MarginLabel);
      this.Controls.Add(TextAlignmentComboBox);
      this.Controls.Add(TextAlignmentLabel);
      this.Controls.Add(GeneratorStyleComboBox);
      this.Controls.Add(GeneratorStyleLabel);
      this.Controls.Add(StartRefEnabledCheckBox);
      this.Controls.Add(StartRefValueTextBox);
      this.Controls.Add(StartRefValueLabel);
      this.Controls.Add(TextWidthMinAutoCheckBox);
      this.Controls.Add(TextWidthMinValueTextBox);
      this.Controls.Add(TextWidthMinValueLabel);
      this.Name = "ScaleDisplayAngularEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 276);
      this.Title = "Scale Display Editor";
      this.ResumeLayout(false);
    }
  }
}
