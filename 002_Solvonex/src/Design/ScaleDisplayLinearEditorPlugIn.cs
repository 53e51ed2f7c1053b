/*
 * Builds a page of editors, each tied by name to a property of a linear scale display.
 * InitializeComponent creates all twenty controls, links every FocusLabel to its editor and adds
 * them while layout is suspended.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of a linear scale display.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class ScaleDisplayLinearEditorPlugIn : PlugInStandard
  {
    private CheckBox VisibleCheckBox;
    private CheckBox LineInnerVisibleCheckBox;
    private CheckBox LineOuterVisibleCheckBox;
    /// <summary>
    /// Capped at 1000. Each labelled row sits 2 pixels below its editor, as MarginLabel at y 88
    /// beside 86, and its 104-pixel label ends at x 112, where the editor starts.
    /// </summary>
    private NumericUpDown MarginNumericUpDown;
    private FocusLabel MarginLabel;
    private ComboBox DirectionComboBox;
    private FocusLabel DirectionLabel;
    private ComboBox TextRotationComboBox;
    private FocusLabel TextRotationLabel;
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
    private CheckBox AntiAliasEnabledCheckBox;

    public ScaleDisplayLinearEditorPlugIn() : base()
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
      DirectionComboBox = new ComboBox();
      DirectionLabel = new FocusLabel();
      TextRotationComboBox = new ComboBox();
      TextRotationLabel = new FocusLabel();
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
      AntiAliasEnabledCheckBox = new CheckBox();
      this.SuspendLayout();
      // VisibleCheckBox
      VisibleCheckBox.Location = new System.Drawing.Point(8, 8);
      VisibleCheckBox.Name = "VisibleCheckBox";
      VisibleCheckBox.PropertyName = "Visible";
      VisibleCheckBox.Size = new System.Drawing.Size(160, 24);
      VisibleCheckBox.TabIndex = 0;
      VisibleCheckBox.Text = "Visible";
      // LineInnerVisibleCheckBox
      LineInnerVisibleCheckBox.Location = new System.Drawing.Point(8, 34);
      LineInnerVisibleCheckBox.Name = "LineInnerVisibleCheckBox";
      LineInnerVisibleCheckBox.PropertyName = "LineInnerVisible";
      LineInnerVisibleCheckBox.Size = new System.Drawing.Size(160, 24);
      LineInnerVisibleCheckBox.TabIndex = 1;
      LineInnerVisibleCheckBox.Text = "Line Inner Visible";
      // LineOuterVisibleCheckBox
      LineOuterVisibleCheckBox.Location = new System.Drawing.Point(8, 60);
      LineOuterVisibleCheckBox.Name = "LineOuterVisibleCheckBox";
      LineOuterVisibleCheckBox.PropertyName = "LineOuterVisible";
      LineOuterVisibleCheckBox.Size = new System.Drawing.Size(160, 24);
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
      // DirectionComboBox
      DirectionLabel.LoadingBegin();
      DirectionLabel.Location = new System.Drawing.Point(8, 114);
      DirectionLabel.Name = "DirectionLabel";
      DirectionLabel.Size = new System.Drawing.Size(104, 18);
      DirectionLabel.Text = "Direction";
      DirectionLabel.FocusControl = DirectionComboBox;
      DirectionLabel.LoadingEnd();
      DirectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      DirectionComboBox.Location = new System.Drawing.Point(112, 112);
      DirectionComboBox.Name = "DirectionComboBox";
      DirectionComboBox.PropertyName = "Direction";
      DirectionComboBox.Size = new System.Drawing.Size(136, 21);
      DirectionComboBox.TabIndex = 4;
      // TextRotationComboBox
      TextRotationLabel.LoadingBegin();
      TextRotationLabel.Location = new System.Drawing.Point(8, 140);
      TextRotationLabel.Name = "TextRotationLabel";
      TextRotationLabel.Size = new System.Drawing.Size(104, 18);
      TextRotationLabel.Text = "Text Rotation";
      TextRotationLabel.FocusControl = TextRotationComboBox;
      TextRotationLabel.LoadingEnd();
      TextRotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      TextRotationComboBox.Location = new System.Drawing.Point(112, 138);
      TextRotationComboBox.Name = "TextRotationComboBox";
      TextRotationComboBox.PropertyName = "TextRotation";
      TextRotationComboBox.Size = new System.Drawing.Size(136, 21);
      TextRotationComboBox.TabIndex = 5;
      // TextAlignmentComboBox
      TextAlignmentLabel.LoadingBegin();
      TextAlignmentLabel.Location = new System.Drawing.Point(8, 166);
      TextAlignmentLabel.Name = "TextAlignmentLabel";
      TextAlignmentLabel.Size = new System.Drawing.Size(104, 18);
      TextAlignmentLabel.Text = "Text Alignment";
      TextAlignmentLabel.FocusControl = TextAlignmentComboBox;
      TextAlignmentLabel.LoadingEnd();
      TextAlignmentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      TextAlignmentComboBox.Location = new System.Drawing.Point(112, 164);
      TextAlignmentComboBox.Name = "TextAlignmentComboBox";
      TextAlignmentComboBox.PropertyName = "TextAlignment";
      TextAlignmentComboBox.Size = new System.Drawing.Size(136, 21);
      TextAlignmentComboBox.TabIndex = 6;
      // GeneratorStyleComboBox
      GeneratorStyleLabel.LoadingBegin();
      GeneratorStyleLabel.Location = new System.Drawing.Point(8, 192);
      GeneratorStyleLabel.Name = "GeneratorStyleLabel";
      GeneratorStyleLabel.Size = new System.Drawing.Size(104, 18);
      GeneratorStyleLabel.Text = "Generator Style";
      GeneratorStyleLabel.FocusControl = GeneratorStyleComboBox;
      GeneratorStyleLabel.LoadingEnd();
      GeneratorStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      GeneratorStyleComboBox.Location = new System.Drawing.Point(112, 190);
      GeneratorStyleComboBox.Name = "GeneratorStyleComboBox";
      GeneratorStyleComboBox.PropertyName = "GeneratorStyle";
      GeneratorStyleComboBox.Size = new System.Drawing.Size(136, 21);
      GeneratorStyleComboBox.TabIndex = 7;
      // StartRefEnabledCheckBox
      StartRefEnabledCheckBox.Location = new System.Drawing.Point(8, 216);
      StartRefEnabledCheckBox.Name = "StartRefEnabledCheckBox";
      StartRefEnabledCheckBox.PropertyName = "StartRefEnabled";
      StartRefEnabledCheckBox.Size = new System.Drawing.Size(160, 24);
      StartRefEnabledCheckBox.TabIndex = 8;
      StartRefEnabledCheckBox.Text = "Start Ref Enabled";
      // StartRefValueTextBox
      StartRefValueLabel.LoadingBegin();
      StartRefValueLabel.Location = new System.Drawing.Point(8, 244);
      StartRefValueLabel.Name = "StartRefValueLabel";
      StartRefValueLabel.Size = new System.Drawing.Size(104, 18);
      StartRefValueLabel.Text = "Start Ref Value";
      StartRefValueLabel.FocusControl = StartRefValueTextBox;
      StartRefValueLabel.LoadingEnd();
      StartRefValueTextBox.LoadingBegin();
      StartRefValueTextBox.Location = new System.Drawing.Point(112, 242);
      StartRefValueTextBox.Name = "StartRefValueTextBox";
      StartRefValueTextBox.PropertyName = "StartRefValue";
      StartRefValueTextBox.Size = new System.Drawing.Size(96, 20);
      StartRefValueTextBox.TabIndex = 9;
      StartRefValueTextBox.LoadingEnd();
      // TextWidthMinAutoCheckBox
      TextWidthMinAutoCheckBox.Location = new System.Drawing.Point(8, 268);
      TextWidthMinAutoCheckBox.Name = "TextWidthMinAutoCheckBox";
      TextWidthMinAutoCheckBox.PropertyName = "TextWidthMinAuto";
      TextWidthMinAutoCheckBox.Size = new System.Drawing.Size(160, 24);
      TextWidthMinAutoCheckBox.TabIndex = 10;
      TextWidthMinAutoCheckBox.Text = "Text Width Min Auto";
      // TextWidthMinValueTextBox
      TextWidthMinValueLabel.LoadingBegin();
      TextWidthMinValueLabel.Location = new System.Drawing.Point(8, 296);
      TextWidthMinValueLabel.Name = "TextWidthMinValueLabel";
      TextWidthMinValueLabel.Size = new System.Drawing.Size(104, 18);
      TextWidthMinValueLabel.Text = "Text Width Min Value";
      TextWidthMinValueLabel.FocusControl = TextWidthMinValueTextBox;
      TextWidthMinValueLabel.LoadingEnd();
      TextWidthMinValueTextBox.LoadingBegin();
      TextWidthMinValueTextBox.Location = new System.Drawing.Point(112, 294);
      TextWidthMinValueTextBox.Name = "TextWidthMinValueTextBox";
      TextWidthMinValueTextBox.PropertyName = "TextWidthMinValue";
      TextWidthMinValueTextBox.Size = new System.Drawing.Size(96, 20);
      TextWidthMinValueTextBox.TabIndex = 11;
      TextWidthMinValueTextBox.LoadingEnd();
      // AntiAliasEnabledCheckBox
      AntiAliasEnabledCheckBox.Location = new System.Drawing.Point(8, 320);
      AntiAliasEnabledCheckBox.Name = "AntiAliasEnabledCheckBox";
      AntiAliasEnabledCheckBox.PropertyName = "AntiAliasEnabled";
      AntiAliasEnabledCheckBox.Size = new System.Drawing.Size(160, 24);
      AntiAliasEnabledCheckBox.TabIndex = 12;
      AntiAliasEnabledCheckBox.Text = "Anti Alias Enabled";
      // ScaleDisplayLinearEditorPlugIn
      this.Controls.Add(VisibleCheckBox);
      this.Controls.Add(LineInnerVisibleCheckBox);
      this.Controls.Add(LineOuterVisibleCheckBox);
      this.Controls.Add(MarginNumericUpDown);
      this.Controls.Add(MarginLabel);
      this.Controls.Add(DirectionComboBox);
      this.Controls.Add(DirectionLabel);
      this.Controls.Add(TextRotationComboBox);
      this.Controls.Add(TextRotationLabel);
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
      this.Controls.Add(AntiAliasEnabledCheckBox);
      this.Name = "ScaleDisplayLinearEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 358);
      this.Title = "Scale Display Editor";
      this.ResumeLayout(false);
    }
  }
}
