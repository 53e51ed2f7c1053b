/*
 * Lays out a page of four bound inputs in tab order 0 to 3 (visibility, style, thickness, margin
 * edge), each row 26 pixels below the last, with labels that hand focus to their input; margin
 * edge stops at 1000.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of a toggle switch lever's bevel.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class BevelEditorPlugIn : PlugInStandard
  {
    private CheckBox VisibleCheckBox;
    private ComboBox StyleComboBox;
    private FocusLabel StyleLabel;
    private ComboBox ThicknessComboBox;
    private FocusLabel ThicknessLabel;
    private NumericUpDown MarginEdgeNumericUpDown;
    private FocusLabel MarginEdgeLabel;

    public BevelEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      VisibleCheckBox = new CheckBox();
      StyleComboBox = new ComboBox();
      StyleLabel = new FocusLabel();
      ThicknessComboBox = new ComboBox();
      ThicknessLabel = new FocusLabel();
      MarginEdgeNumericUpDown = new NumericUpDown();
      MarginEdgeLabel = new FocusLabel();
      this.SuspendLayout();
      // VisibleCheckBox
      VisibleCheckBox.Location = new System.Drawing.Point(8, 8);
      VisibleCheckBox.Name = "VisibleCheckBox";
      VisibleCheckBox.PropertyName = "Visible";
      VisibleCheckBox.Size = new System.Drawing.Size(160, 24);
      VisibleCheckBox.TabIndex = 0;
      VisibleCheckBox.Text = "Visible";
      // StyleComboBox
      StyleLabel.LoadingBegin();
      StyleLabel.FocusControl = StyleComboBox;
      StyleLabel.Location = new System.Drawing.Point(8, 38);
      StyleLabel.Name = "StyleLabel";
      StyleLabel.Size = new System.Drawing.Size(104, 18);
      StyleLabel.Text = "Style";
      StyleLabel.LoadingEnd();
      StyleComboBox.Location = new System.Drawing.Point(112, 36);
      StyleComboBox.Name = "StyleComboBox";
      StyleComboBox.PropertyName = "Style";
      StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      StyleComboBox.Size = new System.Drawing.Size(136, 21);
      StyleComboBox.TabIndex = 1;
      // ThicknessComboBox
      ThicknessLabel.LoadingBegin();
      ThicknessLabel.FocusControl = ThicknessComboBox;
      ThicknessLabel.Location = new System.Drawing.Point(8, 64);
      ThicknessLabel.Name = "ThicknessLabel";
      ThicknessLabel.Size = new System.Drawing.Size(104, 18);
      ThicknessLabel.Text = "Thickness";
      ThicknessLabel.LoadingEnd();
      ThicknessComboBox.Location = new System.Drawing.Point(112, 62);
      ThicknessComboBox.Name = "ThicknessComboBox";
      ThicknessComboBox.PropertyName = "Thickness";
      ThicknessComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      ThicknessComboBox.Size = new System.Drawing.Size(136, 21);
      ThicknessComboBox.TabIndex = 2;
      // MarginEdgeNumericUpDown
      MarginEdgeLabel.LoadingBegin();
      MarginEdgeLabel.FocusControl = MarginEdgeNumericUpDown;
      MarginEdgeLabel.Location = new System.Drawing.Point(8, 90);
      MarginEdgeLabel.Name = "MarginEdgeLabel";
      MarginEdgeLabel.Size = new System.Drawing.Size(104, 18);
      MarginEdgeLabel.Text = "Margin Edge";
      MarginEdgeLabel.LoadingEnd();
      ((System.ComponentModel.ISupportInitialize)(MarginEdgeNumericUpDown)).BeginInit();
      MarginEdgeNumericUpDown.Location = new System.Drawing.Point(112, 88);
      MarginEdgeNumericUpDown.Name = "MarginEdgeNumericUpDown";
      MarginEdgeNumericUpDown.PropertyName = "MarginEdge";
      MarginEdgeNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      MarginEdgeNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      MarginEdgeNumericUpDown.Size = new System.Drawing.Size(56, 20);
      MarginEdgeNumericUpDown.TabIndex = 3;
      ((System.ComponentModel.ISupportInitialize)(MarginEdgeNumericUpDown)).EndInit();
      // BevelEditorPlugIn
      this.Controls.Add(VisibleCheckBox);
      this.Controls.Add(StyleComboBox);
      this.Controls.Add(StyleLabel);
      this.Controls.Add(ThicknessComboBox);
      this.Controls.Add(ThicknessLabel);
      this.Controls.Add(MarginEdgeNumericUpDown);
      this.Controls.Add(MarginEdgeLabel);
      this.Name = "BevelEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 124);
      this.Title = "Bevel Editor";
      this.ResumeLayout(false);
    }
  }
}
