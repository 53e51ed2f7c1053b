/*
 * Builds a page with Min and Span text editors and a Reverse check box, each bound by its
 * PropertyName to the edited linear scale range.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of a linear scale range.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class ScaleRangeLinearEditorPlugIn : PlugInStandard
  {
    private EditBox MinTextBox;
    private FocusLabel MinLabel;
    private EditBox SpanTextBox;
    private FocusLabel SpanLabel;
    /// <summary>
    /// Ends at y 84, within the page's 120-pixel height.
    /// </summary>
    private CheckBox ReverseCheckBox;

    public ScaleRangeLinearEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      MinTextBox = new EditBox();
      MinLabel = new FocusLabel();
      SpanTextBox = new EditBox();
      SpanLabel = new FocusLabel();
      ReverseCheckBox = new CheckBox();
      this.SuspendLayout();
      // MinTextBox
      MinLabel.LoadingBegin();
      MinLabel.Location = new System.Drawing.Point(8, 10);
      MinLabel.Name = "MinLabel";
      MinLabel.Size = new System.Drawing.Size(104, 18);
      MinLabel.Text = "Min";
      MinLabel.FocusControl = MinTextBox;
      MinLabel.LoadingEnd();
      MinTextBox.LoadingBegin();
      MinTextBox.Location = new System.Drawing.Point(112, 8);
      MinTextBox.Name = "MinTextBox";
      MinTextBox.PropertyName = "Min";
      MinTextBox.Size = new System.Drawing.Size(96, 20);
      MinTextBox.TabIndex = 0;
      MinTextBox.LoadingEnd();
      // SpanTextBox
      SpanLabel.LoadingBegin();
      SpanLabel.Location = new System.Drawing.Point(8, 36);
      SpanLabel.Name = "SpanLabel";
      SpanLabel.Size = new System.Drawing.Size(104, 18);
      SpanLabel.Text = "Span";
      SpanLabel.FocusControl = SpanTextBox;
      SpanLabel.LoadingEnd();
      SpanTextBox.LoadingBegin();
      SpanTextBox.Location = new System.Drawing.Point(112, 34);
      SpanTextBox.Name = "SpanTextBox";
      SpanTextBox.PropertyName = "Span";
      SpanTextBox.Size = new System.Drawing.Size(96, 20);
      SpanTextBox.TabIndex = 1;
      SpanTextBox.LoadingEnd();
      // ReverseCheckBox
      ReverseCheckBox.Location = new System.Drawing.Point(8, 60);
      ReverseCheckBox.Name = "ReverseCheckBox";
      ReverseCheckBox.PropertyName = "Reverse";
      ReverseCheckBox.Size = new System.Drawing.Size(100, 24);
      ReverseCheckBox.TabIndex = 2;
      ReverseCheckBox.Text = "Reverse";
      // ScaleRangeLinearEditorPlugIn
      this.Controls.Add(MinTextBox);
      this.Controls.Add(MinLabel);
      this.Controls.Add(SpanTextBox);
      this.Controls.Add(SpanLabel);
      this.Controls.Add(ReverseCheckBox);
      this.Name = "ScaleRangeLinearEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 120);
      this.Title = "Scale Range Editor";
      this.ResumeLayout(false);
    }
  }
}
