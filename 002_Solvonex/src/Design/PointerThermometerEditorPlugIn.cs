/*
 * Editor page for a thermometer's pointer: fore and back colors, bulb and tube widths, and
 * alignment. Setting Value makes the base page load each control from the property named in its
 * PropertyName, and edits go straight back to that object.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of the pointer (tube, bulb and liquid) of a thermometer.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class PointerThermometerEditorPlugIn : PlugInStandard
  {
    private ColorPicker ForeColorColorPicker;
    private FocusLabel ForeColorLabel;
    private ColorPicker BackColorColorPicker;
    private FocusLabel BackColorLabel;
    private NumericUpDown BulbWidthNumericUpDown;
    private FocusLabel BulbWidthLabel;
    private NumericUpDown TubeWidthNumericUpDown;
    private FocusLabel TubeWidthLabel;
    /// <summary>
    /// Alignment uses a DropDownList combo box, so a value is picked from its list rather than
    /// typed.
    /// </summary>
    private ComboBox AlignmentComboBox;
    private FocusLabel AlignmentLabel;

    public PointerThermometerEditorPlugIn() : base()
    {
      // Title Pointer Editor names the tree root; with no sub-pages it is the only node.
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      ForeColorColorPicker = new ColorPicker();
      ForeColorLabel = new FocusLabel();
      BackColorColorPicker = new ColorPicker();
      BackColorLabel = new FocusLabel();
      BulbWidthNumericUpDown = new NumericUpDown();
      BulbWidthLabel = new FocusLabel();
      TubeWidthNumericUpDown = new NumericUpDown();
      TubeWidthLabel = new FocusLabel();
      AlignmentComboBox = new ComboBox();
      AlignmentLabel = new FocusLabel();
      this.SuspendLayout();
      // ForeColorColorPicker
      ForeColorLabel.LoadingBegin();
      ForeColorLabel.Location = new System.Drawing.Point(8, 10);
      ForeColorLabel.Name = "ForeColorLabel";
      ForeColorLabel.Size = new System.Drawing.Size(104, 18);
      ForeColorLabel.Text = "Fore Color";
      ForeColorLabel.FocusControl = ForeColorColorPicker;
      ForeColorLabel.LoadingEnd();
      ForeColorColorPicker.Location = new System.Drawing.Point(112, 8);
      ForeColorColorPicker.Name = "ForeColorColorPicker";
      ForeColorColorPicker.PropertyName = "ForeColor";
      ForeColorColorPicker.Size = new System.Drawing.Size(136, 21);
      ForeColorColorPicker.TabIndex = 0;
      // BackColorColorPicker
      BackColorLabel.LoadingBegin();
      BackColorLabel.Location = new System.Drawing.Point(8, 36);
      BackColorLabel.Name = "BackColorLabel";
      BackColorLabel.Size = new System.Drawing.Size(104, 18);
      BackColorLabel.Text = "Back Color";
      BackColorLabel.FocusControl = BackColorColorPicker;
      BackColorLabel.LoadingEnd();
      BackColorColorPicker.Location = new System.Drawing.Point(112, 34);
      BackColorColorPicker.Name = "BackColorColorPicker";
      BackColorColorPicker.PropertyName = "BackColor";
      BackColorColorPicker.Size = new System.Drawing.Size(136, 21);
      BackColorColorPicker.TabIndex = 1;
      // BulbWidthNumericUpDown
      BulbWidthLabel.LoadingBegin();
      BulbWidthLabel.Location = new System.Drawing.Point(8, 62);
      BulbWidthLabel.Name = "BulbWidthLabel";
      BulbWidthLabel.Size = new System.Drawing.Size(104, 18);
      BulbWidthLabel.Text = "Bulb Width";
      BulbWidthLabel.FocusControl = BulbWidthNumericUpDown;
      BulbWidthLabel.LoadingEnd();
      BulbWidthNumericUpDown.Location = new System.Drawing.Point(112, 60);
      BulbWidthNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      BulbWidthNumericUpDown.Name = "BulbWidthNumericUpDown";
      BulbWidthNumericUpDown.PropertyName = "BulbWidth";
      BulbWidthNumericUpDown.Size = new System.Drawing.Size(56, 20);
      BulbWidthNumericUpDown.TabIndex = 2;
      // TubeWidthNumericUpDown
      TubeWidthLabel.LoadingBegin();
      TubeWidthLabel.Location = new System.Drawing.Point(8, 88);
      TubeWidthLabel.Name = "TubeWidthLabel";
      TubeWidthLabel.Size = new System.Drawing.Size(104, 18);
      TubeWidthLabel.Text = "Tube Width";
      TubeWidthLabel.FocusControl = TubeWidthNumericUpDown;
      TubeWidthLabel.LoadingEnd();
      TubeWidthNumericUpDown.Location = new System.Drawing.Point(112, 86);
      TubeWidthNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      TubeWidthNumericUpDown.Name = "TubeWidthNumericUpDown";
      TubeWidthNumericUpDown.PropertyName = "TubeWidth";
      TubeWidthNumericUpDown.Size = new System.Drawing.Size(56, 20);
      TubeWidthNumericUpDown.TabIndex = 3;
      // AlignmentComboBox
      AlignmentLabel.LoadingBegin();
      AlignmentLabel.Location = new System.Drawing.Point(8, 114);
      AlignmentLabel.Name = "AlignmentLabel";
      AlignmentLabel.Size = new System.Drawing.Size(104, 18);
      AlignmentLabel.Text = "Alignment";
      AlignmentLabel.FocusControl = AlignmentComboBox;
      AlignmentLabel.LoadingEnd();
      AlignmentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      AlignmentComboBox.Location = new System.Drawing.Point(112, 112);
      AlignmentComboBox.Name = "AlignmentComboBox";
      AlignmentComboBox.PropertyName = "Alignment";
      AlignmentComboBox.Size = new System.Drawing.Size(136, 21);
      AlignmentComboBox.TabIndex = 4;
      // PointerThermometerEditorPlugIn
      this.Controls.Add(ForeColorColorPicker);
      this.Controls.Add(ForeColorLabel);
      this.Controls.Add(BackColorColorPicker);
      this.Controls.Add(BackColorLabel);
      this.Controls.Add(BulbWidthNumericUpDown);
      this.Controls.Add(BulbWidthLabel);
      this.Controls.Add(TubeWidthNumericUpDown);
      this.Controls.Add(TubeWidthLabel);
      this.Controls.Add(AlignmentComboBox);
      this.Controls.Add(AlignmentLabel);
      this.Name = "PointerThermometerEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 150);
      this.Title = "Pointer Editor";
      this.ResumeLayout(false);
    }
  }
}
