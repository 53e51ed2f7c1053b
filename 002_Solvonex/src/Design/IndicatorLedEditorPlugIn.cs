/*
 * Builds most rows through AddField, whose call order sets each field's place and tab index. The
 * Auto check box is added by hand beside the inactive colour row, at x 256.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;

  using Solvonex.Design.Plugin.EditorControls;

  /// <summary>
  /// Editor page of an Led's indicator: text, shape, 3-D style and the active, inactive and text
  /// colours.
  /// </summary>
  [DesignerCategory("Form")]
  [ToolboxItem(false)]
  public class IndicatorLedEditorPlugIn : PlugInStandard
  {
    private FocusLabel TextLabel;
    private EditBox TextEditBox;
    private FocusLabel StyleLabel;
    private ComboBox StyleComboBox;
    private FocusLabel Style3DLabel;
    private ComboBox Style3DComboBox;
    private FocusLabel ColorActiveLabel;
    private ColorPicker ColorActivePicker;
    private FocusLabel ColorInactiveLabel;
    private ColorPicker ColorInactivePicker;
    private CheckBox ColorInactiveAutoCheckBox;
    private FocusLabel TextColorActiveLabel;
    private ColorPicker TextColorActivePicker;
    private FocusLabel TextColorInactiveLabel;
    private ColorPicker TextColorInactivePicker;

    public IndicatorLedEditorPlugIn() : base()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Places a field under its label text in the next row; the label moves focus to it.
    /// </summary>
    private void AddField(FocusLabel label, System.Windows.Forms.Control field, string text, int x, int y)
    {
      label.LoadingBegin();
      // The label sits 2 pixels below the field's top, and the field starts where the 104-wide
      // label ends.
      label.Location = new System.Drawing.Point(x, y + 2);
      label.Size = new System.Drawing.Size(104, 18);
      label.Text = text;
      label.FocusControl = field;
      label.LoadingEnd();
      field.Location = new System.Drawing.Point(x + 104, y);
      field.Size = new System.Drawing.Size(136, 21);
      // Each earlier AddField added two controls, so half the count is the row number: before
      // Color Inactive there are 8 controls, so it gets 4. Adding the Auto check box makes the
      // count odd, and integer division then gives 11 / 2 = 5 and 13 / 2 = 6 for the last two
      // rows.
      field.TabIndex = this.Controls.Count / 2;
      this.Controls.Add(field);
      this.Controls.Add(label);
    }

    /// <summary>
    /// Each field binds to the property named by its PropertyName.
    /// </summary>
    private void InitializeComponent()
    {
      TextLabel = new FocusLabel();
      TextEditBox = new EditBox();
      StyleLabel = new FocusLabel();
      StyleComboBox = new ComboBox();
      Style3DLabel = new FocusLabel();
      Style3DComboBox = new ComboBox();
      ColorActiveLabel = new FocusLabel();
      ColorActivePicker = new ColorPicker();
      ColorInactiveLabel = new FocusLabel();
      ColorInactivePicker = new ColorPicker();
      ColorInactiveAutoCheckBox = new CheckBox();
      TextColorActiveLabel = new FocusLabel();
      TextColorActivePicker = new ColorPicker();
      TextColorInactiveLabel = new FocusLabel();
      TextColorInactivePicker = new ColorPicker();
      this.SuspendLayout();
      TextEditBox.Name = "TextEditBox";
      TextEditBox.PropertyName = "Text";
      AddField(TextLabel, TextEditBox, "Text", 8, 8);
      StyleComboBox.Name = "StyleComboBox";
      StyleComboBox.PropertyName = "Style";
      StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      AddField(StyleLabel, StyleComboBox, "Style", 8, 34);
      Style3DComboBox.Name = "Style3DComboBox";
      Style3DComboBox.PropertyName = "Style3D";
      Style3DComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      AddField(Style3DLabel, Style3DComboBox, "Style 3D", 8, 60);
      ColorActivePicker.Name = "ColorActivePicker";
      ColorActivePicker.PropertyName = "ColorActive";
      AddField(ColorActiveLabel, ColorActivePicker, "Color Active", 8, 86);
      ColorInactivePicker.Name = "ColorInactivePicker";
      ColorInactivePicker.PropertyName = "ColorInactive";
      AddField(ColorInactiveLabel, ColorInactivePicker, "Color Inactive", 8, 112);
      ColorInactiveAutoCheckBox.Location = new System.Drawing.Point(256, 110);
      ColorInactiveAutoCheckBox.Name = "ColorInactiveAutoCheckBox";
      ColorInactiveAutoCheckBox.PropertyName = "ColorInactiveAuto";
      ColorInactiveAutoCheckBox.Size = new System.Drawing.Size(80, 24);
      ColorInactiveAutoCheckBox.TabIndex = 5;
      ColorInactiveAutoCheckBox.Text = "Auto";
      this.Controls.Add(ColorInactiveAutoCheckBox);
      TextColorActivePicker.Name = "TextColorActivePicker";
      TextColorActivePicker.PropertyName = "TextColorActive";
      AddField(TextColorActiveLabel, TextColorActivePicker, "Text Color Active", 8, 138);
      TextColorInactivePicker.Name = "TextColorInactivePicker";
      TextColorInactivePicker.PropertyName = "TextColorInactive";
      AddField(TextColorInactiveLabel, TextColorInactivePicker, "Text Color Inactive", 8, 164);
      this.Name = "IndicatorLedEditorPlugIn";
      this.Size = new System.Drawing.Size(384, 196);
      this.Title = "Indicator Editor";
      this.ResumeLayout(false);
    }
  }
}
