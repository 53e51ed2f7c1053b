/*
 * Lays out two colour pickers with their labels and a check box in three rows 26 pixels apart on a
 * 384 by 98 page, with tab order running top to bottom. The check box sits under the pickers at
 * the left edge and has no label of its own.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of an indicator: its active and inactive colours.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class IndicatorEditorPlugIn : PlugInStandard
  {
    private ColorPicker ColorActiveColorPicker;
    private FocusLabel ColorActiveLabel;
    private ColorPicker ColorInactiveColorPicker;
    private FocusLabel ColorInactiveLabel;
    private CheckBox ColorInactiveAutoCheckBox;

    public IndicatorEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      ColorActiveColorPicker = new ColorPicker();
      ColorActiveLabel = new FocusLabel();
      ColorInactiveColorPicker = new ColorPicker();
      ColorInactiveLabel = new FocusLabel();
      ColorInactiveAutoCheckBox = new CheckBox();
      this.SuspendLayout();
      // ColorActiveColorPicker
      ColorActiveLabel.LoadingBegin();
      ColorActiveLabel.Location = new System.Drawing.Point(8, 10);
      ColorActiveLabel.Name = "ColorActiveLabel";
      ColorActiveLabel.Size = new System.Drawing.Size(104, 18);
      ColorActiveLabel.Text = "Color Active";
      ColorActiveLabel.FocusControl = ColorActiveColorPicker;
      ColorActiveLabel.LoadingEnd();
      ColorActiveColorPicker.Location = new System.Drawing.Point(112, 8);
      ColorActiveColorPicker.Name = "ColorActiveColorPicker";
      ColorActiveColorPicker.PropertyName = "ColorActive";
      ColorActiveColorPicker.Size = new System.Drawing.Size(136, 21);
      ColorActiveColorPicker.TabIndex = 0;
      // ColorInactiveColorPicker
      ColorInactiveLabel.LoadingBegin();
      ColorInactiveLabel.Location = new System.Drawing.Point(8, 36);
      ColorInactiveLabel.Name = "ColorInactiveLabel";
      ColorInactiveLabel.Size = new System.Drawing.Size(104, 18);
      ColorInactiveLabel.Text = "Color Inactive";
      ColorInactiveLabel.FocusControl = ColorInactiveColorPicker;
      ColorInactiveLabel.LoadingEnd();
      ColorInactiveColorPicker.Location = new System.Drawing.Point(112, 34);
      ColorInactiveColorPicker.Name = "ColorInactiveColorPicker";
      ColorInactiveColorPicker.PropertyName = "ColorInactive";
      ColorInactiveColorPicker.Size = new System.Drawing.Size(136, 21);
      ColorInactiveColorPicker.TabIndex = 1;
      // ColorInactiveAutoCheckBox
      ColorInactiveAutoCheckBox.Location = new System.Drawing.Point(8, 60);
      ColorInactiveAutoCheckBox.Name = "ColorInactiveAutoCheckBox";
      ColorInactiveAutoCheckBox.PropertyName = "ColorInactiveAuto";
      ColorInactiveAutoCheckBox.Size = new System.Drawing.Size(160, 24);
      ColorInactiveAutoCheckBox.TabIndex = 2;
      ColorInactiveAutoCheckBox.Text = "Color Inactive Auto";
      // IndicatorEditorPlugIn
      this.Controls.Add(ColorActiveColorPicker);
      this.Controls.Add(ColorActiveLabel);
      this.Controls.Add(ColorInactiveColorPicker);
      this.Controls.Add(ColorInactiveLabel);
      this.Controls.Add(ColorInactiveAutoCheckBox);
      this.Name = "IndicatorEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 98);
      this.Title = "Indicator Editor";
      this.ResumeLayout(false);
    }
  }
}
