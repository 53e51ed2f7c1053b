/*
 * Lays out two text fields, value above text, on a 384 by 64 page. The labels are 56 pixels wide,
 * so the boxes start at x 64. Each edit box is set up between its own LoadingBegin and LoadingEnd
 * calls, just as the labels are.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of one mode of a ModeComboBox: the value it sets and the text the list shows. The
  /// item collection page edits every item with it.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class ModeComboBoxItemEditorPlugIn : PlugInStandard
  {
    private EditBox ValueTextBox;
    private FocusLabel ValueLabel;
    private EditBox TextTextBox;
    private FocusLabel TextLabel;

    public ModeComboBoxItemEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the item property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      ValueTextBox = new EditBox();
      ValueLabel = new FocusLabel();
      TextTextBox = new EditBox();
      TextLabel = new FocusLabel();
      this.SuspendLayout();
      // ValueTextBox
      ValueLabel.LoadingBegin();
      ValueLabel.Location = new System.Drawing.Point(8, 10);
      ValueLabel.Name = "ValueLabel";
      ValueLabel.Size = new System.Drawing.Size(56, 18);
      ValueLabel.Text = "Value";
      ValueLabel.FocusControl = ValueTextBox;
      ValueLabel.LoadingEnd();
      ValueTextBox.LoadingBegin();
      ValueTextBox.Location = new System.Drawing.Point(64, 8);
      ValueTextBox.Name = "ValueTextBox";
      ValueTextBox.PropertyName = "Value";
      ValueTextBox.Size = new System.Drawing.Size(136, 20);
      ValueTextBox.TabIndex = 0;
      ValueTextBox.LoadingEnd();
      // TextTextBox
      TextLabel.LoadingBegin();
      TextLabel.Location = new System.Drawing.Point(8, 34);
      TextLabel.Name = "TextLabel";
      TextLabel.Size = new System.Drawing.Size(56, 18);
      TextLabel.Text = "Text";
      TextLabel.FocusControl = TextTextBox;
      TextLabel.LoadingEnd();
      TextTextBox.LoadingBegin();
      TextTextBox.Location = new System.Drawing.Point(64, 32);
      TextTextBox.Name = "TextTextBox";
      TextTextBox.PropertyName = "Text";
      TextTextBox.Size = new System.Drawing.Size(136, 20);
      TextTextBox.TabIndex = 1;
      TextTextBox.LoadingEnd();
      // ModeComboBoxItemEditorPlugIn
      this.Controls.Add(ValueTextBox);
      this.Controls.Add(ValueLabel);
      this.Controls.Add(TextTextBox);
      this.Controls.Add(TextLabel);
      this.Name = "ModeComboBoxItemEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 64);
      this.Title = "Mode ComboBox Item Editor";
      this.ResumeLayout(false);
    }
  }
}
