namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of one position of a discreet switch; the item collection page edits every item with it.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class ScaleDiscreetItemEditorPlugIn : PlugInStandard
  {
    private EditBox TextTextBox;
    private FocusLabel TextLabel;

    public ScaleDiscreetItemEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      TextTextBox = new EditBox();
      TextLabel = new FocusLabel();
      this.SuspendLayout();
      // TextTextBox
      TextLabel.LoadingBegin();
      TextLabel.FocusControl = TextTextBox;
      TextLabel.Location = new System.Drawing.Point(8, 10);
      TextLabel.Name = "TextLabel";
      TextLabel.Size = new System.Drawing.Size(104, 18);
      TextLabel.Text = "Text";
      TextLabel.LoadingEnd();
      TextTextBox.LoadingBegin();
      TextTextBox.Location = new System.Drawing.Point(112, 8);
      TextTextBox.Name = "TextTextBox";
      TextTextBox.PropertyName = "Text";
      TextTextBox.Size = new System.Drawing.Size(96, 20);
      TextTextBox.TabIndex = 0;
      TextTextBox.LoadingEnd();
      // ScaleDiscreetItemEditorPlugIn
      this.Controls.Add(TextTextBox);
      this.Controls.Add(TextLabel);
      this.Name = "ScaleDiscreetItemEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 44);
      this.Title = "Item Editor";
      this.ResumeLayout(false);
    }
  }
}
