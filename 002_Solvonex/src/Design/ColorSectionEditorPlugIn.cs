/*
 * Lays out a page of four bound inputs in tab order 0 to 3: a visibility check box, a colour
 * picker, and text boxes for Start and Stop. Rows are 26 pixels apart, and each label hands focus
 * to its input.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of one colour section; the colour section collection page edits every item with it.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class ColorSectionEditorPlugIn : PlugInStandard
  {
    private CheckBox VisibleCheckBox;
    private ColorPicker ColorPicker;
    private FocusLabel ColorLabel;
    private EditBox StartTextBox;
    private FocusLabel StartLabel;
    private EditBox StopTextBox;
    private FocusLabel StopLabel;

    public ColorSectionEditorPlugIn() : base()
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
      StartTextBox = new EditBox();
      StartLabel = new FocusLabel();
      StopTextBox = new EditBox();
      StopLabel = new FocusLabel();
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
      // StartTextBox
      StartLabel.LoadingBegin();
      StartLabel.Location = new System.Drawing.Point(8, 62);
      StartLabel.Name = "StartLabel";
      StartLabel.Size = new System.Drawing.Size(104, 18);
      StartLabel.Text = "Start";
      StartLabel.FocusControl = StartTextBox;
      StartLabel.LoadingEnd();
      StartTextBox.LoadingBegin();
      StartTextBox.Location = new System.Drawing.Point(112, 60);
      StartTextBox.Name = "StartTextBox";
      StartTextBox.PropertyName = "Start";
      StartTextBox.Size = new System.Drawing.Size(96, 20);
      StartTextBox.TabIndex = 2;
      StartTextBox.LoadingEnd();
      // StopTextBox
      StopLabel.LoadingBegin();
      StopLabel.Location = new System.Drawing.Point(8, 88);
      StopLabel.Name = "StopLabel";
      StopLabel.Size = new System.Drawing.Size(104, 18);
      StopLabel.Text = "Stop";
      StopLabel.FocusControl = StopTextBox;
      StopLabel.LoadingEnd();
      StopTextBox.LoadingBegin();
      StopTextBox.Location = new System.Drawing.Point(112, 86);
      StopTextBox.Name = "StopTextBox";
      StopTextBox.PropertyName = "Stop";
      StopTextBox.Size = new System.Drawing.Size(96, 20);
      StopTextBox.TabIndex = 3;
      StopTextBox.LoadingEnd();
      // ColorSectionEditorPlugIn
      this.Controls.Add(VisibleCheckBox);
      this.Controls.Add(ColorPicker);
      this.Controls.Add(ColorLabel);
      this.Controls.Add(StartTextBox);
      this.Controls.Add(StartLabel);
      this.Controls.Add(StopTextBox);
      this.Controls.Add(StopLabel);
      this.Name = "ColorSectionEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 120);
      this.Title = "Color Section Editor";
      this.ResumeLayout(false);
    }
  }
}
