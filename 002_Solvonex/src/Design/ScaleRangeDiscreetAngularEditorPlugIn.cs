/*
 * Builds the angle rows of the angular range page without Min and Span. AngleMin and AngleSpan
 * start at the top, and Reverse moves up to y 60.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of a rotary switch's scale range.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class ScaleRangeDiscreetAngularEditorPlugIn : PlugInStandard
  {
    private EditBox AngleMinTextBox;
    /// <summary>
    /// FocusControl is set before Location here, still inside the LoadingBegin and LoadingEnd
    /// bracket.
    /// </summary>
    private FocusLabel AngleMinLabel;
    private EditBox AngleSpanTextBox;
    private FocusLabel AngleSpanLabel;
    private CheckBox ReverseCheckBox;

    public ScaleRangeDiscreetAngularEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      AngleMinTextBox = new EditBox();
      AngleMinLabel = new FocusLabel();
      AngleSpanTextBox = new EditBox();
      AngleSpanLabel = new FocusLabel();
      ReverseCheckBox = new CheckBox();
      this.SuspendLayout();
      // AngleMinTextBox
      AngleMinLabel.LoadingBegin();
      AngleMinLabel.FocusControl = AngleMinTextBox;
      AngleMinLabel.Location = new System.Drawing.Point(8, 10);
      AngleMinLabel.Name = "AngleMinLabel";
      AngleMinLabel.Size = new System.Drawing.Size(104, 18);
      AngleMinLabel.Text = "Angle Min";
      AngleMinLabel.LoadingEnd();
      AngleMinTextBox.LoadingBegin();
      AngleMinTextBox.Location = new System.Drawing.Point(112, 8);
      AngleMinTextBox.Name = "AngleMinTextBox";
      AngleMinTextBox.PropertyName = "AngleMin";
      AngleMinTextBox.Size = new System.Drawing.Size(96, 20);
      AngleMinTextBox.TabIndex = 0;
      AngleMinTextBox.LoadingEnd();
      // AngleSpanTextBox
      AngleSpanLabel.LoadingBegin();
      AngleSpanLabel.FocusControl = AngleSpanTextBox;
      AngleSpanLabel.Location = new System.Drawing.Point(8, 36);
      AngleSpanLabel.Name = "AngleSpanLabel";
      AngleSpanLabel.Size = new System.Drawing.Size(104, 18);
      AngleSpanLabel.Text = "Angle Span";
      AngleSpanLabel.LoadingEnd();
      AngleSpanTextBox.LoadingBegin();
      AngleSpanTextBox.Location = new System.Drawing.Point(112, 34);
      AngleSpanTextBox.Name = "AngleSpanTextBox";
      AngleSpanTextBox.PropertyName = "AngleSpan";
      AngleSpanTextBox.Size = new System.Drawing.Size(96, 20);
      AngleSpanTextBox.TabIndex = 1;
      AngleSpanTextBox.LoadingEnd();
      // ReverseCheckBox
      ReverseCheckBox.Location = new System.Drawing.Point(8, 60);
      ReverseCheckBox.Name = "ReverseCheckBox";
      ReverseCheckBox.PropertyName = "Reverse";
      ReverseCheckBox.Size = new System.Drawing.Size(160, 24);
      ReverseCheckBox.TabIndex = 2;
      ReverseCheckBox.Text = "Reverse";
      // ScaleRangeDiscreetAngularEditorPlugIn
      this.Controls.Add(AngleMinTextBox);
      this.Controls.Add(AngleMinLabel);
      this.Controls.Add(AngleSpanTextBox);
      this.Controls.Add(AngleSpanLabel);
      this.Controls.Add(ReverseCheckBox);
      this.Name = "ScaleRangeDiscreetAngularEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 98);
      this.Title = "Scale Range Editor";
      this.ResumeLayout(false);
    }
  }
}
