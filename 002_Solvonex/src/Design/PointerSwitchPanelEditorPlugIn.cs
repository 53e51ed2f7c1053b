/*
 * Editor page for a panel switch's knob: back and edge colors, edge width, handle color and width,
 * and margin. Setting Value makes the base page fill each control from the property its
 * PropertyName names. Edits go straight back to that object.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of the knob of a panel switch.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class PointerSwitchPanelEditorPlugIn : PlugInStandard
  {
    /// <summary>
    /// Each editor control is paired with the FocusLabel after it, whose FocusControl points at
    /// that control.
    /// </summary>
    private ColorPicker BackColorColorPicker;
    private FocusLabel BackColorLabel;
    private ColorPicker EdgeColorColorPicker;
    private FocusLabel EdgeColorLabel;
    private NumericUpDown EdgeWidthNumericUpDown;
    private FocusLabel EdgeWidthLabel;
    private ColorPicker HandleColorColorPicker;
    private FocusLabel HandleColorLabel;
    private NumericUpDown HandleWidthNumericUpDown;
    private FocusLabel HandleWidthLabel;
    private NumericUpDown MarginNumericUpDown;
    private FocusLabel MarginLabel;

    public PointerSwitchPanelEditorPlugIn() : base()
    {
      // Six rows sit 26 pixels apart, from y 8 to 138, inside the 176-pixel-high page.
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      BackColorColorPicker = new ColorPicker();
      BackColorLabel = new FocusLabel();
      EdgeColorColorPicker = new ColorPicker();
      EdgeColorLabel = new FocusLabel();
      EdgeWidthNumericUpDown = new NumericUpDown();
      EdgeWidthLabel = new FocusLabel();
      HandleColorColorPicker = new ColorPicker();
      HandleColorLabel = new FocusLabel();
      HandleWidthNumericUpDown = new NumericUpDown();
      HandleWidthLabel = new FocusLabel();
      MarginNumericUpDown = new NumericUpDown();
      MarginLabel = new FocusLabel();
      this.SuspendLayout();
      // BackColorColorPicker
      BackColorLabel.LoadingBegin();
      BackColorLabel.Location = new System.Drawing.Point(8, 10);
      BackColorLabel.Name = "BackColorLabel";
      BackColorLabel.Size = new System.Drawing.Size(104, 18);
      BackColorLabel.Text = "Back Color";
      BackColorLabel.FocusControl = BackColorColorPicker;
      BackColorLabel.LoadingEnd();
      BackColorColorPicker.Location = new System.Drawing.Point(112, 8);
      BackColorColorPicker.Name = "BackColorColorPicker";
      BackColorColorPicker.PropertyName = "BackColor";
      BackColorColorPicker.Size = new System.Drawing.Size(136, 21);
      BackColorColorPicker.TabIndex = 0;
      // EdgeColorColorPicker
      EdgeColorLabel.LoadingBegin();
      EdgeColorLabel.Location = new System.Drawing.Point(8, 36);
      EdgeColorLabel.Name = "EdgeColorLabel";
      EdgeColorLabel.Size = new System.Drawing.Size(104, 18);
      EdgeColorLabel.Text = "Edge Color";
      EdgeColorLabel.FocusControl = EdgeColorColorPicker;
      EdgeColorLabel.LoadingEnd();
      EdgeColorColorPicker.Location = new System.Drawing.Point(112, 34);
      EdgeColorColorPicker.Name = "EdgeColorColorPicker";
      EdgeColorColorPicker.PropertyName = "EdgeColor";
      EdgeColorColorPicker.Size = new System.Drawing.Size(136, 21);
      EdgeColorColorPicker.TabIndex = 1;
      // EdgeWidthNumericUpDown
      EdgeWidthLabel.LoadingBegin();
      EdgeWidthLabel.Location = new System.Drawing.Point(8, 62);
      EdgeWidthLabel.Name = "EdgeWidthLabel";
      EdgeWidthLabel.Size = new System.Drawing.Size(104, 18);
      EdgeWidthLabel.Text = "Edge Width";
      EdgeWidthLabel.FocusControl = EdgeWidthNumericUpDown;
      EdgeWidthLabel.LoadingEnd();
      EdgeWidthNumericUpDown.Location = new System.Drawing.Point(112, 60);
      EdgeWidthNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      EdgeWidthNumericUpDown.Name = "EdgeWidthNumericUpDown";
      EdgeWidthNumericUpDown.PropertyName = "EdgeWidth";
      EdgeWidthNumericUpDown.Size = new System.Drawing.Size(56, 20);
      EdgeWidthNumericUpDown.TabIndex = 2;
      // HandleColorColorPicker
      HandleColorLabel.LoadingBegin();
      HandleColorLabel.Location = new System.Drawing.Point(8, 88);
      HandleColorLabel.Name = "HandleColorLabel";
      HandleColorLabel.Size = new System.Drawing.Size(104, 18);
      HandleColorLabel.Text = "Handle Color";
      HandleColorLabel.FocusControl = HandleColorColorPicker;
      HandleColorLabel.LoadingEnd();
      HandleColorColorPicker.Location = new System.Drawing.Point(112, 86);
      HandleColorColorPicker.Name = "HandleColorColorPicker";
      HandleColorColorPicker.PropertyName = "HandleColor";
      HandleColorColorPicker.Size = new System.Drawing.Size(136, 21);
      HandleColorColorPicker.TabIndex = 3;
      // HandleWidthNumericUpDown
      HandleWidthLabel.LoadingBegin();
      HandleWidthLabel.Location = new System.Drawing.Point(8, 114);
      HandleWidthLabel.Name = "HandleWidthLabel";
      HandleWidthLabel.Size = new System.Drawing.Size(104, 18);
      HandleWidthLabel.Text = "Handle Width";
      HandleWidthLabel.FocusControl = HandleWidthNumericUpDown;
      HandleWidthLabel.LoadingEnd();
      HandleWidthNumericUpDown.Location = new System.Drawing.Point(112, 112);
      HandleWidthNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      HandleWidthNumericUpDown.Name = "HandleWidthNumericUpDown";
      HandleWidthNumericUpDown.PropertyName = "HandleWidth";
      HandleWidthNumericUpDown.Size = new System.Drawing.Size(56, 20);
      HandleWidthNumericUpDown.TabIndex = 4;
      // MarginNumericUpDown
      MarginLabel.LoadingBegin();
      MarginLabel.Location = new System.Drawing.Point(8, 140);
      MarginLabel.Name = "MarginLabel";
      MarginLabel.Size = new System.Drawing.Size(104, 18);
      MarginLabel.Text = "Margin";
      MarginLabel.FocusControl = MarginNumericUpDown;
      MarginLabel.LoadingEnd();
      MarginNumericUpDown.Location = new System.Drawing.Point(112, 138);
      MarginNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
      MarginNumericUpDown.Name = "MarginNumericUpDown";
      MarginNumericUpDown.PropertyName = "Margin";
      MarginNumericUpDown.Size = new System.Drawing.Size(56, 20);
      MarginNumericUpDown.TabIndex = 5;
      // PointerSwitchPanelEditorPlugIn
      this.Controls.Add(BackColorColorPicker);
      this.Controls.Add(BackColorLabel);
      this.Controls.Add(EdgeColorColorPicker);
      this.Controls.Add(EdgeColorLabel);
      this.Controls.Add(EdgeWidthNumericUpDown);
      this.Controls.Add(EdgeWidthLabel);
      this.Controls.Add(HandleColorColorPicker);
      this.Controls.Add(HandleColorLabel);
      this.Controls.Add(HandleWidthNumericUpDown);
      this.Controls.Add(HandleWidthLabel);
      this.Controls.Add(MarginNumericUpDown);
      this.Controls.Add(MarginLabel);
      this.Name = "PointerSwitchPanelEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 176);
      this.Title = "Pointer Editor";
      this.ResumeLayout(false);
    }
  }
}
