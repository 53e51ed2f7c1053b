/*
 * Lays out the editor page for a SevenSegmentCharacter, binding by PropertyName a Value drop-down,
 * BackColor, Rotation and AutoSize, then adds Segment, Outline and Border sub-pages that
 * SetSubPlugInsValue fills by index.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;
  using Solvonex.Instrumentation.Standard;

  /// <summary>
  /// Editor page of a SevenSegmentCharacter: the character shown, back colour, rotation and auto
  /// size, with the Segment, Outline and Border as sub-pages.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class SevenSegmentCharacterEditorPlugIn : PlugInStandard
  {
    /// <summary>
    /// DropDownList style limits the value to items in the list, with up to 20 shown at once.
    /// </summary>
    private ComboBox ValueComboBox;
    private FocusLabel ValueLabel;
    private ColorPicker BackColorPicker;
    private FocusLabel BackColorLabel;
    private ComboBox RotationComboBox;
    private FocusLabel RotationLabel;
    private CheckBox AutoSizeCheckBox;

    public SevenSegmentCharacterEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      ValueComboBox = new ComboBox();
      ValueLabel = new FocusLabel();
      BackColorPicker = new ColorPicker();
      BackColorLabel = new FocusLabel();
      RotationComboBox = new ComboBox();
      RotationLabel = new FocusLabel();
      AutoSizeCheckBox = new CheckBox();
      this.SuspendLayout();
      // ValueComboBox
      ValueLabel.LoadingBegin();
      ValueLabel.FocusControl = ValueComboBox;
      ValueLabel.Location = new System.Drawing.Point(30, 26);
      ValueLabel.Name = "ValueLabel";
      ValueLabel.Size = new System.Drawing.Size(34, 14);
      ValueLabel.Text = "Value";
      ValueLabel.LoadingEnd();
      ValueComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      ValueComboBox.Location = new System.Drawing.Point(64, 24);
      ValueComboBox.MaxDropDownItems = 20;
      ValueComboBox.Name = "ValueComboBox";
      ValueComboBox.PropertyName = "Value";
      ValueComboBox.Size = new System.Drawing.Size(136, 21);
      ValueComboBox.TabIndex = 0;
      // BackColorPicker
      BackColorLabel.LoadingBegin();
      BackColorLabel.FocusControl = BackColorPicker;
      BackColorLabel.Location = new System.Drawing.Point(7, 57);
      BackColorLabel.Name = "BackColorLabel";
      BackColorLabel.Size = new System.Drawing.Size(57, 18);
      BackColorLabel.Text = "Back Color";
      BackColorLabel.LoadingEnd();
      BackColorPicker.Location = new System.Drawing.Point(64, 56);
      BackColorPicker.Name = "BackColorPicker";
      BackColorPicker.PropertyName = "BackColor";
      BackColorPicker.Size = new System.Drawing.Size(136, 21);
      BackColorPicker.TabIndex = 1;
      // RotationComboBox
      RotationLabel.LoadingBegin();
      RotationLabel.FocusControl = RotationComboBox;
      RotationLabel.Location = new System.Drawing.Point(19, 88);
      RotationLabel.Name = "RotationLabel";
      RotationLabel.Size = new System.Drawing.Size(45, 18);
      RotationLabel.Text = "Rotation";
      RotationLabel.LoadingEnd();
      RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      RotationComboBox.Location = new System.Drawing.Point(64, 88);
      RotationComboBox.Name = "RotationComboBox";
      RotationComboBox.PropertyName = "Rotation";
      RotationComboBox.Size = new System.Drawing.Size(136, 21);
      RotationComboBox.TabIndex = 2;
      // AutoSizeCheckBox
      AutoSizeCheckBox.Location = new System.Drawing.Point(224, 88);
      AutoSizeCheckBox.Name = "AutoSizeCheckBox";
      AutoSizeCheckBox.PropertyName = "AutoSize";
      AutoSizeCheckBox.TabIndex = 3;
      AutoSizeCheckBox.Text = "Auto Size";
      // SevenSegmentCharacterEditorPlugIn
      this.Controls.Add(ValueComboBox);
      this.Controls.Add(ValueLabel);
      this.Controls.Add(BackColorPicker);
      this.Controls.Add(BackColorLabel);
      this.Controls.Add(RotationComboBox);
      this.Controls.Add(RotationLabel);
      this.Controls.Add(AutoSizeCheckBox);
      this.Name = "SevenSegmentCharacterEditorPlugIn";
      this.Size = new System.Drawing.Size(472, 152);
      this.Title = "Seven-Segment Character Editor";
      this.ResumeLayout(false);
    }

    /// <summary>
    /// Sub-pages in the order SetSubPlugInsValue indexes them: 0 Segment, 1 Outline, 2 Border.
    /// </summary>
    public override void CreateSubPlugIns()
    {
      AddSubPlugIn(new Segment7EditorPlugIn(), "Segment", false);
      AddSubPlugIn(new OutlineEditorPlugIn(), "Outline", false);
      AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
    }

    public override void SetSubPlugInsValue()
    {
      // Index 0 here is the Segment page, since this page has no Value sub-page; a Value of
      // another type makes the as cast null and this access throw.
      SubPlugIns[0].Value = (Value as SevenSegmentCharacter).Segment;
      SubPlugIns[1].Value = (Value as SevenSegmentCharacter).Outline;
      SubPlugIns[2].Value = (Value as SevenSegmentCharacter).Border;
    }
  }
}
