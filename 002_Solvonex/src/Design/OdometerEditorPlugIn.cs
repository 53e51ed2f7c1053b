/*
 * Builds the designer panel for an odometer. CreateSubPlugIns attaches four nested editors under
 * the names Value, Digits, Tenths and Border. SetSubPlugInsValue gives each of them the matching
 * member of the odometer being edited. InitializeComponent lays out the panel's own controls, and
 * each one is tagged with the name of the property it edits.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;
  using Solvonex.Classes;

  [ DesignerCategory("Form") ]
  [ ToolboxItem(false) ]
  public class OdometerEditorPlugIn : PlugInStandard
  {
    #region SubPlugIns

    public override void CreateSubPlugIns()
    {
      AddSubPlugIn( new ValueDoubleEditorPlugIn(), "Value" );
      AddSubPlugIn( new OdometerDigitsEditorPlugIn(), "Digits" );
      AddSubPlugIn( new OdometerTenthsEditorPlugIn(), "Tenths" );
      AddSubPlugIn( new BorderControlEditorPlugIn(), "Border" );
    }

    /// <summary>
    /// Indexes SubPlugIns in the same order that CreateSubPlugIns adds them, so a change to either
    /// method must be made in both. Value must be an Odometer, because otherwise the as cast yields
    /// null and the member access throws.
    /// </summary>
    public override void SetSubPlugInsValue()
    {
      SubPlugIns[0].Value = ( Value as Solvonex.Instrumentation.Standard.Odometer ).Value;
      SubPlugIns[1].Value = ( Value as Solvonex.Instrumentation.Standard.Odometer ).Digits;
      SubPlugIns[2].Value = ( Value as Solvonex.Instrumentation.Standard.Odometer ).Tenths;
      SubPlugIns[3].Value = ( Value as Solvonex.Instrumentation.Standard.Odometer ).Border;
    }

    #endregion

    #region Variables

    private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label4;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;

    private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
    private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
    private Solvonex.Design.Plugin.EditorControls.ColorPicker ForeColorPicker;
    private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
    private Solvonex.Design.Plugin.EditorControls.FontButton FontButton;
    private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;
    private System.ComponentModel.Container components = null;

    #endregion

    #region Constructor/Destructor

    public OdometerEditorPlugIn()
    {
      InitializeComponent();
    }

    protected override void Dispose( bool disposing )
    {

      if ( disposing )
      {
        if ( components != null )
        {
          components.Dispose();
        }
      }
      base.Dispose( disposing );
    }

    #endregion

    #region Designer generated code

    /// <summary>
    /// Each FocusLabel names, in FocusControl, the picker, combo box or edit box that it labels.
    /// The box named NameTextBox is bound to the Value property, not to a name.
    /// </summary>
    private void InitializeComponent()
    {
      this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
      this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
      this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
      this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
      this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
      this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
      this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.SuspendLayout();
      // 
      // ForeColorPicker
      // 
      this.ForeColorPicker.Location = new System.Drawing.Point(72, 104);
      this.ForeColorPicker.Name = "ForeColorPicker";
      this.ForeColorPicker.PropertyName = "ForeColor";
      this.ForeColorPicker.Size = new System.Drawing.Size(136, 21);
      this.ForeColorPicker.TabIndex = 1;
      // 
      // label1
      // 
      this.label1.LoadingBegin();
      this.label1.FocusControl = this.BackColorPicker;
      this.label1.Location = new System.Drawing.Point(13, 128);
      this.label1.Name = "label1";
      this.label1.Size = new System.Drawing.Size(59, 21);
      this.label1.Text = "Back Color";
      this.label1.LoadingEnd();
      // 
      // BackColorPicker
      // 
      this.BackColorPicker.Location = new System.Drawing.Point(72, 128);
      this.BackColorPicker.Name = "BackColorPicker";
      this.BackColorPicker.PropertyName = "BackColor";
      this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
      this.BackColorPicker.TabIndex = 2;
      // 
      // FontButton
      // 
      this.FontButton.Location = new System.Drawing.Point(224, 104);
      this.FontButton.Name = "FontButton";
      this.FontButton.PropertyName = "Font";
      this.FontButton.TabIndex = 3;
      // 
      // label4
      // 
      this.label4.LoadingBegin();
      this.label4.FocusControl = this.ForeColorPicker;
      this.label4.Location = new System.Drawing.Point(15, 104);
      this.label4.Name = "label4";
      this.label4.Size = new System.Drawing.Size(57, 21);
      this.label4.Text = "Fore Color";
      this.label4.LoadingEnd();
      // 
      // label6
      // 
      this.label6.LoadingBegin();
      this.label6.FocusControl = this.RotationComboBox;
      this.label6.Location = new System.Drawing.Point(27, 160);
      this.label6.Name = "label6";
      this.label6.Size = new System.Drawing.Size(45, 18);
      this.label6.Text = "Rotation";
      this.label6.LoadingEnd();
      // 
      // RotationComboBox
      // 
      this.RotationComboBox.Location = new System.Drawing.Point(72, 160);
      this.RotationComboBox.Name = "RotationComboBox";
      this.RotationComboBox.PropertyName = "Rotation";
      this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
      this.RotationComboBox.TabIndex = 4;
      // 
      // AutoSizeCheckBox
      // 
      this.AutoSizeCheckBox.Location = new System.Drawing.Point(224, 160);
      this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
      this.AutoSizeCheckBox.PropertyName = "AutoSize";
      this.AutoSizeCheckBox.TabIndex = 0;
      this.AutoSizeCheckBox.Text = "Auto Size";
      // 
      // NameTextBox
      // 
      this.NameTextBox.LoadingBegin();
      this.NameTextBox.Location = new System.Drawing.Point(72, 40);
      this.NameTextBox.Name = "NameTextBox";
      this.NameTextBox.PropertyName = "Value";
      this.NameTextBox.Size = new System.Drawing.Size(136, 20);
      this.NameTextBox.TabIndex = 15;
      this.NameTextBox.LoadingEnd();
      // 
      // focusLabel1
      // 
      this.focusLabel1.LoadingBegin();
      this.focusLabel1.FocusControl = this.NameTextBox;
      this.focusLabel1.Location = new System.Drawing.Point(38, 42);
      this.focusLabel1.Name = "focusLabel1";
      this.focusLabel1.Size = new System.Drawing.Size(34, 14);
      this.focusLabel1.Text = "Value";
      this.focusLabel1.LoadingEnd();
      // 
      // OdometerEditorPlugIn
      // 
      this.Controls.Add(this.NameTextBox);
      this.Controls.Add(this.focusLabel1);
      this.Controls.Add(this.label6);
      this.Controls.Add(this.RotationComboBox);
      this.Controls.Add(this.AutoSizeCheckBox);
      this.Controls.Add(this.ForeColorPicker);
      this.Controls.Add(this.label1);
      this.Controls.Add(this.BackColorPicker);
      this.Controls.Add(this.FontButton);
      this.Controls.Add(this.label4);
      this.Name = "OdometerEditorPlugIn";
      this.Size = new System.Drawing.Size(512, 208);
      this.Title = "Odometer Editor";
      this.ResumeLayout(false);

    }
    #endregion
  }
}
