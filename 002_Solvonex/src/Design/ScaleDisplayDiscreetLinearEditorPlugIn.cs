/*
 * Lays out a designer page for a linear discreet scale display. It has a visibility check box,
 * margin and text-margin spinners capped at 1000, font buttons and color pickers for active and
 * inactive text, and a direction list. A Markers sub-page edits the display's Markers object,
 * which SetSubPlugInsValue passes on.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of a slide switch's labels, with a sub-page for the markers.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class ScaleDisplayDiscreetLinearEditorPlugIn : PlugInStandard
  {
    private CheckBox VisibleCheckBox;
    private NumericUpDown MarginNumericUpDown;
    private FocusLabel MarginLabel;
    private NumericUpDown TextMarginNumericUpDown;
    private FocusLabel TextMarginLabel;
    private FontButton TextActiveFontFontButton;
    private FocusLabel TextActiveFontLabel;
    private ColorPicker TextActiveForeColorColorPicker;
    private FocusLabel TextActiveForeColorLabel;
    private FontButton TextInactiveFontFontButton;
    private FocusLabel TextInactiveFontLabel;
    private ColorPicker TextInactiveForeColorColorPicker;
    private FocusLabel TextInactiveForeColorLabel;
    private ComboBox DirectionComboBox;
    private FocusLabel DirectionLabel;

    public ScaleDisplayDiscreetLinearEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      VisibleCheckBox = new CheckBox();
      MarginNumericUpDown = new NumericUpDown();
      MarginLabel = new FocusLabel();
      TextMarginNumericUpDown = new NumericUpDown();
      TextMarginLabel = new FocusLabel();
      TextActiveFontFontButton = new FontButton();
      TextActiveFontLabel = new FocusLabel();
      TextActiveForeColorColorPicker = new ColorPicker();
      TextActiveForeColorLabel = new FocusLabel();
      TextInactiveFontFontButton = new FontButton();
      TextInactiveFontLabel = new FocusLabel();
      TextInactiveForeColorColorPicker = new ColorPicker();
      TextInactiveForeColorLabel = new FocusLabel();
      DirectionComboBox = new ComboBox();
      DirectionLabel = new FocusLabel();
      this.SuspendLayout();
      // VisibleCheckBox
      VisibleCheckBox.Location = new System.Drawing.Point(8, 8);
      VisibleCheckBox.Name = "VisibleCheckBox";
      VisibleCheckBox.PropertyName = "Visible";
      VisibleCheckBox.Size = new System.Drawing.Size(160, 24);
      VisibleCheckBox.TabIndex = 0;
      VisibleCheckBox.Text = "Visible";
      // MarginNumericUpDown
      MarginLabel.LoadingBegin();
      MarginLabel.FocusControl = MarginNumericUpDown;
      MarginLabel.Location = new System.Drawing.Point(8, 38);
      MarginLabel.Name = "MarginLabel";
      MarginLabel.Size = new System.Drawing.Size(104, 18);
      MarginLabel.Text = "Margin";
      MarginLabel.LoadingEnd();
      ((System.ComponentModel.ISupportInitialize)(MarginNumericUpDown)).BeginInit();
      MarginNumericUpDown.Location = new System.Drawing.Point(112, 36);
      MarginNumericUpDown.Name = "MarginNumericUpDown";
      MarginNumericUpDown.PropertyName = "Margin";
      MarginNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      MarginNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      MarginNumericUpDown.Size = new System.Drawing.Size(56, 20);
      MarginNumericUpDown.TabIndex = 1;
      ((System.ComponentModel.ISupportInitialize)(MarginNumericUpDown)).EndInit();
      // TextMarginNumericUpDown
      TextMarginLabel.LoadingBegin();
      TextMarginLabel.FocusControl = TextMarginNumericUpDown;
      TextMarginLabel.Location = new System.Drawing.Point(8, 64);
      TextMarginLabel.Name = "TextMarginLabel";
      TextMarginLabel.Size = new System.Drawing.Size(104, 18);
      TextMarginLabel.Text = "Text Margin";
      TextMarginLabel.LoadingEnd();
      ((System.ComponentModel.ISupportInitialize)(TextMarginNumericUpDown)).BeginInit();
      TextMarginNumericUpDown.Location = new System.Drawing.Point(112, 62);
      TextMarginNumericUpDown.Name = "TextMarginNumericUpDown";
      TextMarginNumericUpDown.PropertyName = "TextMargin";
      TextMarginNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      TextMarginNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      TextMarginNumericUpDown.Size = new System.Drawing.Size(56, 20);
      TextMarginNumericUpDown.TabIndex = 2;
      ((System.ComponentModel.ISupportInitialize)(TextMarginNumericUpDown)).EndInit();
      // TextActiveFontFontButton
      TextActiveFontLabel.LoadingBegin();
      TextActiveFontLabel.FocusControl = TextActiveFontFontButton;
      TextActiveFontLabel.Location = new System.Drawing.Point(8, 90);
      TextActiveFontLabel.Name = "TextActiveFontLabel";
      TextActiveFontLabel.Size = new System.Drawing.Size(104, 18);
      TextActiveFontLabel.Text = "Active Font";
      TextActiveFontLabel.LoadingEnd();
      TextActiveFontFontButton.Location = new System.Drawing.Point(112, 88);
      TextActiveFontFontButton.Name = "TextActiveFontFontButton";
      TextActiveFontFontButton.PropertyName = "TextActiveFont";
      TextActiveFontFontButton.Size = new System.Drawing.Size(96, 23);
      TextActiveFontFontButton.TabIndex = 3;
      // TextActiveForeColorColorPicker
      TextActiveForeColorLabel.LoadingBegin();
      TextActiveForeColorLabel.FocusControl = TextActiveForeColorColorPicker;
      TextActiveForeColorLabel.Location = new System.Drawing.Point(8, 118);
      TextActiveForeColorLabel.Name = "TextActiveForeColorLabel";
      TextActiveForeColorLabel.Size = new System.Drawing.Size(104, 18);
      TextActiveForeColorLabel.Text = "Active Color";
      TextActiveForeColorLabel.LoadingEnd();
      TextActiveForeColorColorPicker.Location = new System.Drawing.Point(112, 116);
      TextActiveForeColorColorPicker.Name = "TextActiveForeColorColorPicker";
      TextActiveForeColorColorPicker.PropertyName = "TextActiveForeColor";
      TextActiveForeColorColorPicker.Size = new System.Drawing.Size(136, 21);
      TextActiveForeColorColorPicker.TabIndex = 4;
      // TextInactiveFontFontButton
      TextInactiveFontLabel.LoadingBegin();
      TextInactiveFontLabel.FocusControl = TextInactiveFontFontButton;
      TextInactiveFontLabel.Location = new System.Drawing.Point(8, 144);
      TextInactiveFontLabel.Name = "TextInactiveFontLabel";
      TextInactiveFontLabel.Size = new System.Drawing.Size(104, 18);
      TextInactiveFontLabel.Text = "Inactive Font";
      TextInactiveFontLabel.LoadingEnd();
      TextInactiveFontFontButton.Location = new System.Drawing.Point(112, 142);
      TextInactiveFontFontButton.Name = "TextInactiveFontFontButton";
      TextInactiveFontFontButton.PropertyName = "TextInactiveFont";
      TextInactiveFontFontButton.Size = new System.Drawing.Size(96, 23);
      TextInactiveFontFontButton.TabIndex = 5;
      // TextInactiveForeColorColorPicker
      TextInactiveForeColorLabel.LoadingBegin();
      TextInactiveForeColorLabel.FocusControl = TextInactiveForeColorColorPicker;
      TextInactiveForeColorLabel.Location = new System.Drawing.Point(8, 172);
      TextInactiveForeColorLabel.Name = "TextInactiveForeColorLabel";
      TextInactiveForeColorLabel.Size = new System.Drawing.Size(104, 18);
      TextInactiveForeColorLabel.Text = "Inactive Color";
      TextInactiveForeColorLabel.LoadingEnd();
      TextInactiveForeColorColorPicker.Location = new System.Drawing.Point(112, 170);
      TextInactiveForeColorColorPicker.Name = "TextInactiveForeColorColorPicker";
      TextInactiveForeColorColorPicker.PropertyName = "TextInactiveForeColor";
      TextInactiveForeColorColorPicker.Size = new System.Drawing.Size(136, 21);
      TextInactiveForeColorColorPicker.TabIndex = 6;
      // DirectionComboBox
      DirectionLabel.LoadingBegin();
      DirectionLabel.FocusControl = DirectionComboBox;
      DirectionLabel.Location = new System.Drawing.Point(8, 198);
      DirectionLabel.Name = "DirectionLabel";
      DirectionLabel.Size = new System.Drawing.Size(104, 18);
      DirectionLabel.Text = "Direction";
      DirectionLabel.LoadingEnd();
      DirectionComboBox.Location = new System.Drawing.Point(112, 196);
      DirectionComboBox.Name = "DirectionComboBox";
      DirectionComboBox.PropertyName = "Direction";
      DirectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      DirectionComboBox.Size = new System.Drawing.Size(136, 21);
      DirectionComboBox.TabIndex = 7;
      // ScaleDisplayDiscreetLinearEditorPlugIn
      this.Controls.Add(VisibleCheckBox);
      this.Controls.Add(MarginNumericUpDown);
      this.Controls.Add(MarginLabel);
      this.Controls.Add(TextMarginNumericUpDown);
      this.Controls.Add(TextMarginLabel);
      this.Controls.Add(TextActiveFontFontButton);
      this.Controls.Add(TextActiveFontLabel);
      this.Controls.Add(TextActiveForeColorColorPicker);
      this.Controls.Add(TextActiveForeColorLabel);
      this.Controls.Add(TextInactiveFontFontButton);
      this.Controls.Add(TextInactiveFontLabel);
      this.Controls.Add(TextInactiveForeColorColorPicker);
      this.Controls.Add(TextInactiveForeColorLabel);
      this.Controls.Add(DirectionComboBox);
      this.Controls.Add(DirectionLabel);
      this.Name = "ScaleDisplayDiscreetLinearEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 232);
      this.Title = "Scale Display Editor";
      this.ResumeLayout(false);
    }

    /// <summary>
    /// Each instance gets its own marker page, titled Markers.
    /// </summary>
    public override void CreateSubPlugIns()
    {
      AddSubPlugIn(new ScaleDiscreetMarkerEditorPlugIn(), "Markers", false);
    }

    /// <summary>
    /// The indices follow the order in CreateSubPlugIns.
    /// </summary>
    public override void SetSubPlugInsValue()
    {
      // Value must be a ScaleDisplayDiscreetLinear. Otherwise the as cast gives null and reading
      // Markers throws NullReferenceException.
      SubPlugIns[0].Value = (Value as Solvonex.Classes.ScaleDisplayDiscreetLinear).Markers;
    }
  }
}
