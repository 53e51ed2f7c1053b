/*
 * Builds a page for an angular scale range. It has text editors for Min, Span, AngleMin and
 * AngleSpan, each with a focusing label, and a Reverse box, in rows 26 pixels apart.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of an angular scale range.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class ScaleRangeAngularEditorPlugIn : PlugInStandard
  {
    private EditBox MinTextBox;
    private FocusLabel MinLabel;
    private EditBox SpanTextBox;
    private FocusLabel SpanLabel;
    private EditBox AngleMinTextBox;
    private FocusLabel AngleMinLabel;
    private EditBox AngleSpanTextBox;
    private FocusLabel AngleSpanLabel;
    /// <summary>
    /// The last row starts at y 112 and ends at 136, within the 146-pixel page height.
    /// </summary>
    private CheckBox ReverseCheckBox;

    public ScaleRangeAngularEditorPlugIn() : base()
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
      AngleMinTextBox = new EditBox();
      AngleMinLabel = new FocusLabel();
      AngleSpanTextBox = new EditBox();
      AngleSpanLabel = new FocusLabel();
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
      // AngleMinTextBox
      AngleMinLabel.LoadingBegin();
      AngleMinLabel.Location = new System.Drawing.Point(8, 62);
      AngleMinLabel.Name = "AngleMinLabel";
      AngleMinLabel.Size = new System.Drawing.Size(104, 18);
      AngleMinLabel.Text = "Angle Min";
      AngleMinLabel.FocusControl = AngleMinTextBox;
      AngleMinLabel.LoadingEnd();
      AngleMinTextBox.LoadingBegin();
      AngleMinTextBox.Location = new System.Drawing.Point(112, 60);
      AngleMinTextBox.Name = "AngleMinTextBox";
      AngleMinTextBox.PropertyName = "AngleMin";
      AngleMinTextBox.Size = new System.Drawing.Size(96, 20);
      AngleMinTextBox.TabIndex = 2;
      AngleMinTextBox.LoadingEnd();
      // AngleSpanTextBox
      AngleSpanLabel.LoadingBegin();
      AngleSpanLabel.Location = new System.Drawing.Point(8, 88);
      AngleSpanLabel.Name = "AngleSpanLabel";
      AngleSpanLabel.Size = new System.Drawing.Size(104, 18);
      AngleSpanLabel.Text = "Angle Span";
      AngleSpanLabel.FocusControl = AngleSpanTextBox;
      AngleSpanLabel.LoadingEnd();
      AngleSpanTextBox.LoadingBegin();
      AngleSpanTextBox.Location = new System.Drawing.Point(112, 86);
      AngleSpanTextBox.Name = "AngleSpanTextBox";
      AngleSpanTextBox.PropertyName = "AngleSpan";
      AngleSpanTextBox.Size = new System.Drawing.Size(96, 20);
      AngleSpanTextBox.TabIndex = 3;
      AngleSpanTextBox.LoadingEnd();
      // ReverseCheckBox
      ReverseCheckBox.Location = new System.Drawing.Point(8, 112);
      ReverseCheckBox.Name = "ReverseCheckBox";
      ReverseCheckBox.PropertyName = "Reverse";
      ReverseCheckBox.Size = new System.Drawing.Size(100, 24);
      ReverseCheckBox.TabIndex = 4;
      ReverseCheckBox.Text = "Reverse";
      // ScaleRangeAngularEditorPlugIn
      this.Controls.Add(MinTextBox);
      this.Controls.Add(MinLabel);
      this.Controls.Add(SpanTextBox);
      this.Controls.Add(SpanLabel);
      this.Controls.Add(AngleMinTextBox);
      this.Controls.Add(AngleMinLabel);
      this.Controls.Add(AngleSpanTextBox);
      this.Controls.Add(AngleSpanLabel);
      this.Controls.Add(ReverseCheckBox);
      this.Name = "ScaleRangeAngularEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 146);
      this.Title = "Scale Range Editor";
      this.ResumeLayout(false);
    }
  }
}
