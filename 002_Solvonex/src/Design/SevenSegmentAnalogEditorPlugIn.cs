/*
 * Lays out the editor page for a SevenSegmentAnalog, binding each control by PropertyName to
 * Value, ShowSign, DigitCount, DigitSpacing, Precision, DigitLeadingStyle, BackColor, Rotation and
 * AutoSize. CreateSubPlugIns adds four sub-pages, and SetSubPlugInsValue fills each by index with
 * the matching member of the edited object, so both methods must keep the same order.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;
  using Solvonex.Instrumentation.Standard;

  /// <summary>
  /// Editor page of a SevenSegmentAnalog: the Seven-Segment Integer page with the Precision of
  /// the shown value added to the digit group.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class SevenSegmentAnalogEditorPlugIn : PlugInStandard
  {
    private EditBox ValueEditBox;
    private FocusLabel ValueLabel;
    private CheckBox ShowSignCheckBox;
    /// <summary>
    /// A plain GroupBox with no PropertyName; it only groups the four digit controls, whose
    /// locations are relative to it.
    /// </summary>
    private System.Windows.Forms.GroupBox DigitGroupBox;
    private NumericUpDown DigitCountNumericUpDown;
    private FocusLabel DigitCountLabel;
    private NumericUpDown DigitSpacingNumericUpDown;
    private FocusLabel DigitSpacingLabel;
    private NumericUpDown PrecisionNumericUpDown;
    private FocusLabel PrecisionLabel;
    private ComboBox DigitLeadingStyleComboBox;
    private FocusLabel DigitLeadingStyleLabel;
    private ColorPicker BackColorPicker;
    private FocusLabel BackColorLabel;
    private ComboBox RotationComboBox;
    private FocusLabel RotationLabel;
    private CheckBox AutoSizeCheckBox;

    public SevenSegmentAnalogEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      ValueEditBox = new EditBox();
      ValueLabel = new FocusLabel();
      ShowSignCheckBox = new CheckBox();
      DigitGroupBox = new System.Windows.Forms.GroupBox();
      DigitCountNumericUpDown = new NumericUpDown();
      DigitCountLabel = new FocusLabel();
      DigitSpacingNumericUpDown = new NumericUpDown();
      DigitSpacingLabel = new FocusLabel();
      PrecisionNumericUpDown = new NumericUpDown();
      PrecisionLabel = new FocusLabel();
      DigitLeadingStyleComboBox = new ComboBox();
      DigitLeadingStyleLabel = new FocusLabel();
      BackColorPicker = new ColorPicker();
      BackColorLabel = new FocusLabel();
      RotationComboBox = new ComboBox();
      RotationLabel = new FocusLabel();
      AutoSizeCheckBox = new CheckBox();
      DigitGroupBox.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(DigitCountNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(DigitSpacingNumericUpDown)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(PrecisionNumericUpDown)).BeginInit();
      this.SuspendLayout();
      // ValueEditBox
      ValueLabel.LoadingBegin();
      ValueLabel.FocusControl = ValueEditBox;
      ValueLabel.Location = new System.Drawing.Point(30, 26);
      ValueLabel.Name = "ValueLabel";
      ValueLabel.Size = new System.Drawing.Size(34, 14);
      ValueLabel.Text = "Value";
      ValueLabel.LoadingEnd();
      ValueEditBox.LoadingBegin();
      ValueEditBox.Location = new System.Drawing.Point(64, 24);
      ValueEditBox.Name = "ValueEditBox";
      ValueEditBox.PropertyName = "Value";
      ValueEditBox.Size = new System.Drawing.Size(136, 20);
      ValueEditBox.TabIndex = 0;
      ValueEditBox.LoadingEnd();
      // ShowSignCheckBox
      ShowSignCheckBox.Location = new System.Drawing.Point(64, 56);
      ShowSignCheckBox.Name = "ShowSignCheckBox";
      ShowSignCheckBox.PropertyName = "ShowSign";
      ShowSignCheckBox.TabIndex = 1;
      ShowSignCheckBox.Text = "Show Sign";
      // DigitGroupBox
      DigitGroupBox.Controls.Add(DigitCountNumericUpDown);
      DigitGroupBox.Controls.Add(DigitCountLabel);
      DigitGroupBox.Controls.Add(DigitSpacingNumericUpDown);
      DigitGroupBox.Controls.Add(DigitSpacingLabel);
      DigitGroupBox.Controls.Add(PrecisionNumericUpDown);
      DigitGroupBox.Controls.Add(PrecisionLabel);
      DigitGroupBox.Controls.Add(DigitLeadingStyleComboBox);
      DigitGroupBox.Controls.Add(DigitLeadingStyleLabel);
      DigitGroupBox.Location = new System.Drawing.Point(224, 18);
      DigitGroupBox.Name = "DigitGroupBox";
      DigitGroupBox.Size = new System.Drawing.Size(216, 128);
      DigitGroupBox.TabIndex = 2;
      DigitGroupBox.TabStop = false;
      DigitGroupBox.Text = "Digit";
      // DigitCountNumericUpDown
      DigitCountLabel.LoadingBegin();
      DigitCountLabel.FocusControl = DigitCountNumericUpDown;
      DigitCountLabel.Location = new System.Drawing.Point(18, 23);
      DigitCountLabel.Name = "DigitCountLabel";
      DigitCountLabel.Size = new System.Drawing.Size(70, 18);
      DigitCountLabel.Text = "Count";
      DigitCountLabel.LoadingEnd();
      DigitCountNumericUpDown.Location = new System.Drawing.Point(88, 24);
      DigitCountNumericUpDown.Name = "DigitCountNumericUpDown";
      DigitCountNumericUpDown.PropertyName = "DigitCount";
      DigitCountNumericUpDown.Size = new System.Drawing.Size(48, 20);
      DigitCountNumericUpDown.TabIndex = 0;
      DigitCountNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // DigitSpacingNumericUpDown
      DigitSpacingLabel.LoadingBegin();
      DigitSpacingLabel.FocusControl = DigitSpacingNumericUpDown;
      DigitSpacingLabel.Location = new System.Drawing.Point(18, 47);
      DigitSpacingLabel.Name = "DigitSpacingLabel";
      DigitSpacingLabel.Size = new System.Drawing.Size(70, 18);
      DigitSpacingLabel.Text = "Spacing";
      DigitSpacingLabel.LoadingEnd();
      DigitSpacingNumericUpDown.Location = new System.Drawing.Point(88, 48);
      DigitSpacingNumericUpDown.Name = "DigitSpacingNumericUpDown";
      DigitSpacingNumericUpDown.PropertyName = "DigitSpacing";
      DigitSpacingNumericUpDown.Size = new System.Drawing.Size(48, 20);
      DigitSpacingNumericUpDown.TabIndex = 1;
      DigitSpacingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // PrecisionNumericUpDown
      PrecisionLabel.LoadingBegin();
      PrecisionLabel.FocusControl = PrecisionNumericUpDown;
      PrecisionLabel.Location = new System.Drawing.Point(18, 71);
      PrecisionLabel.Name = "PrecisionLabel";
      PrecisionLabel.Size = new System.Drawing.Size(70, 18);
      PrecisionLabel.Text = "Precision";
      PrecisionLabel.LoadingEnd();
      PrecisionNumericUpDown.Location = new System.Drawing.Point(88, 72);
      PrecisionNumericUpDown.Name = "PrecisionNumericUpDown";
      PrecisionNumericUpDown.PropertyName = "Precision";
      PrecisionNumericUpDown.Size = new System.Drawing.Size(48, 20);
      PrecisionNumericUpDown.TabIndex = 2;
      PrecisionNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // DigitLeadingStyleComboBox
      DigitLeadingStyleLabel.LoadingBegin();
      DigitLeadingStyleLabel.FocusControl = DigitLeadingStyleComboBox;
      DigitLeadingStyleLabel.Location = new System.Drawing.Point(18, 96);
      DigitLeadingStyleLabel.Name = "DigitLeadingStyleLabel";
      DigitLeadingStyleLabel.Size = new System.Drawing.Size(70, 18);
      DigitLeadingStyleLabel.Text = "Leading Style";
      DigitLeadingStyleLabel.LoadingEnd();
      DigitLeadingStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      DigitLeadingStyleComboBox.Location = new System.Drawing.Point(88, 96);
      DigitLeadingStyleComboBox.Name = "DigitLeadingStyleComboBox";
      DigitLeadingStyleComboBox.PropertyName = "DigitLeadingStyle";
      DigitLeadingStyleComboBox.Size = new System.Drawing.Size(121, 21);
      DigitLeadingStyleComboBox.TabIndex = 3;
      // BackColorPicker
      BackColorLabel.LoadingBegin();
      BackColorLabel.FocusControl = BackColorPicker;
      BackColorLabel.Location = new System.Drawing.Point(7, 161);
      BackColorLabel.Name = "BackColorLabel";
      BackColorLabel.Size = new System.Drawing.Size(57, 18);
      BackColorLabel.Text = "Back Color";
      BackColorLabel.LoadingEnd();
      BackColorPicker.Location = new System.Drawing.Point(64, 160);
      BackColorPicker.Name = "BackColorPicker";
      BackColorPicker.PropertyName = "BackColor";
      BackColorPicker.Size = new System.Drawing.Size(136, 21);
      BackColorPicker.TabIndex = 3;
      // RotationComboBox
      RotationLabel.LoadingBegin();
      RotationLabel.FocusControl = RotationComboBox;
      RotationLabel.Location = new System.Drawing.Point(19, 192);
      RotationLabel.Name = "RotationLabel";
      RotationLabel.Size = new System.Drawing.Size(45, 18);
      RotationLabel.Text = "Rotation";
      RotationLabel.LoadingEnd();
      RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      RotationComboBox.Location = new System.Drawing.Point(64, 192);
      RotationComboBox.Name = "RotationComboBox";
      RotationComboBox.PropertyName = "Rotation";
      RotationComboBox.Size = new System.Drawing.Size(136, 21);
      RotationComboBox.TabIndex = 4;
      // AutoSizeCheckBox
      AutoSizeCheckBox.Location = new System.Drawing.Point(224, 192);
      AutoSizeCheckBox.Name = "AutoSizeCheckBox";
      AutoSizeCheckBox.PropertyName = "AutoSize";
      AutoSizeCheckBox.TabIndex = 5;
      AutoSizeCheckBox.Text = "Auto Size";
      // SevenSegmentAnalogEditorPlugIn
      this.Controls.Add(ValueEditBox);
      this.Controls.Add(ValueLabel);
      this.Controls.Add(ShowSignCheckBox);
      this.Controls.Add(DigitGroupBox);
      this.Controls.Add(BackColorPicker);
      this.Controls.Add(BackColorLabel);
      this.Controls.Add(RotationComboBox);
      this.Controls.Add(RotationLabel);
      this.Controls.Add(AutoSizeCheckBox);
      this.Name = "SevenSegmentAnalogEditorPlugIn";
      this.Size = new System.Drawing.Size(472, 256);
      this.Title = "Seven-Segment Analog Editor";
      DigitGroupBox.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(DigitCountNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(DigitSpacingNumericUpDown)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(PrecisionNumericUpDown)).EndInit();
      this.ResumeLayout(false);
    }

    /// <summary>
    /// Sub-pages in the order SetSubPlugInsValue indexes them: 0 Value, 1 Segment, 2 Outline,
    /// 3 Border.
    /// </summary>
    public override void CreateSubPlugIns()
    {
      AddSubPlugIn(new ValueDoubleEditorPlugIn(), "Value", false);
      AddSubPlugIn(new Segment7EditorPlugIn(), "Segment", false);
      AddSubPlugIn(new OutlineEditorPlugIn(), "Outline", false);
      AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
    }

    public override void SetSubPlugInsValue()
    {
      // The as cast yields null when Value is not a SevenSegmentAnalog, and the member access then
      // throws a NullReferenceException.
      SubPlugIns[0].Value = (Value as SevenSegmentAnalog).Value;
      SubPlugIns[1].Value = (Value as SevenSegmentAnalog).Segment;
      SubPlugIns[2].Value = (Value as SevenSegmentAnalog).Outline;
      SubPlugIns[3].Value = (Value as SevenSegmentAnalog).Border;
    }
  }
}
