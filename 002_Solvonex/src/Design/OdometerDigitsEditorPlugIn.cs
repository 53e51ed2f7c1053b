/*
 * Lays out the odometer digits sub-panel: a count box and fore and border colour pickers on the
 * left, and a "Back" group box with a style list and two back colour pickers on the right. Each
 * editor control names its bound property of the page's Value by PropertyName and writes edits
 * back through EditorBinding. Each FocusLabel moves focus to the control it captions.
 */
namespace Solvonex.Design
{
  using System.ComponentModel;
  using System.Drawing;
  using System.Windows.Forms;
  using Solvonex.Classes;

  /// <summary>
  /// Sub-panel for the odometer's Digits member: digit count, text colour, border colour and background.
  /// </summary>
  [ DesignerCategory("Form") ]
  [ ToolboxItem(false) ]
  public sealed class OdometerDigitsEditorPlugIn : PlugInStandard
  {
    #region Variables

    /// <summary>
    /// Back style and both back colours live in this group box, so their locations are relative to
    /// it, not to the panel.
    /// </summary>
    private System.Windows.Forms.GroupBox groupBox1;
    /// <summary>
    /// Fills itself with the standard values of the BackStyle property's type when loaded, so no
    /// items are added here.
    /// </summary>
    private Solvonex.Design.Plugin.EditorControls.ComboBox BackStyleComboBox;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label3;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
    private Solvonex.Design.Plugin.EditorControls.ColorPicker BorderColorPicker;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
    /// <summary>
    /// No Minimum or Maximum is set here, so a loaded Count outside the base control's default
    /// range is shown at the nearer limit.
    /// </summary>
    private Solvonex.Design.Plugin.EditorControls.NumericUpDown CountNumericUpDown;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel label4;
    private Solvonex.Design.Plugin.EditorControls.FocusLabel Label5;
    private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColor1Picker;
    private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColor2Picker;
    private Solvonex.Design.Plugin.EditorControls.ColorPicker ForeColorPicker;
    private System.ComponentModel.Container components = null;

    #endregion

    #region Constructor/Destructor

    public OdometerDigitsEditorPlugIn()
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
    /// The BeginInit/EndInit pair on the count box defers its initialisation until all its
    /// properties are set.
    /// </summary>
    private void InitializeComponent()
    {
      this.groupBox1 = new System.Windows.Forms.GroupBox();
      this.Label5 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.BackColor1Picker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
      this.BackStyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
      this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.BackColor2Picker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
      this.label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.CountNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
      this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
      this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
      this.BorderColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
      this.groupBox1.SuspendLayout();
      ( (System.ComponentModel.ISupportInitialize)( this.CountNumericUpDown ) ).BeginInit();
      this.SuspendLayout();
      // 
      // groupBox1
      // 
      this.groupBox1.Controls.Add( this.Label5 );
      this.groupBox1.Controls.Add( this.BackStyleComboBox );
      this.groupBox1.Controls.Add( this.label6 );
      this.groupBox1.Controls.Add( this.label3 );
      this.groupBox1.Controls.Add( this.BackColor2Picker );
      this.groupBox1.Controls.Add( this.BackColor1Picker );
      this.groupBox1.Location = new System.Drawing.Point( 240, 0 );
      this.groupBox1.Name = "groupBox1";
      this.groupBox1.Size = new System.Drawing.Size( 208, 104 );
      this.groupBox1.TabIndex = 2;
      this.groupBox1.TabStop = false;
      this.groupBox1.Text = "Back";
      // 
      // Label5
      // 
      this.Label5.LoadingBegin();
      this.Label5.FocusControl = this.BackColor1Picker;
      this.Label5.Location = new System.Drawing.Point( 17, 49 );
      this.Label5.Name = "Label5";
      this.Label5.Size = new System.Drawing.Size( 39, 18 );
      this.Label5.Text = "Color 1";
      this.Label5.LoadingEnd();
      // 
      // BackColor1Picker
      // 
      this.BackColor1Picker.Location = new System.Drawing.Point( 56, 48 );
      this.BackColor1Picker.Name = "BackColor1Picker";
      this.BackColor1Picker.PropertyName = "BackColor1";
      this.BackColor1Picker.TabIndex = 1;
      // 
      // BackStyleComboBox
      // 
      this.BackStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.BackStyleComboBox.Location = new System.Drawing.Point( 56, 16 );
      this.BackStyleComboBox.Name = "BackStyleComboBox";
      this.BackStyleComboBox.PropertyName = "BackStyle";
      this.BackStyleComboBox.Size = new System.Drawing.Size( 140, 21 );
      this.BackStyleComboBox.TabIndex = 0;
      // 
      // label6
      // 
      this.label6.LoadingBegin();
      this.label6.FocusControl = this.BackStyleComboBox;
      this.label6.Location = new System.Drawing.Point( 28, 16 );
      this.label6.Name = "label6";
      this.label6.Size = new System.Drawing.Size( 28, 18 );
      this.label6.Text = "Style";
      this.label6.LoadingEnd();
      // 
      // label3
      // 
      this.label3.LoadingBegin();
      this.label3.FocusControl = this.BackColor2Picker;
      this.label3.Location = new System.Drawing.Point( 17, 73 );
      this.label3.Name = "label3";
      this.label3.Size = new System.Drawing.Size( 39, 18 );
      this.label3.Text = "Color 2";
      this.label3.LoadingEnd();
      // 
      // BackColor2Picker
      // 
      this.BackColor2Picker.Location = new System.Drawing.Point( 56, 72 );
      this.BackColor2Picker.Name = "BackColor2Picker";
      this.BackColor2Picker.PropertyName = "BackColor2";
      this.BackColor2Picker.TabIndex = 2;
      // 
      // label2
      // 
      this.label2.LoadingBegin();
      this.label2.FocusControl = this.BorderColorPicker;
      this.label2.Location = new System.Drawing.Point( 0, 57 );
      this.label2.Name = "label2";
      this.label2.Size = new System.Drawing.Size( 72, 18 );
      this.label2.Text = "Border Color";
      this.label2.LoadingEnd();
      // 
      // BorderColorPicker
      // 
      this.BorderColorPicker.Location = new System.Drawing.Point( 72, 56 );
      this.BorderColorPicker.Name = "BorderColorPicker";
      this.BorderColorPicker.PropertyName = "BorderColor";
      this.BorderColorPicker.TabIndex = 3;
      // 
      // label1
      // 
      this.label1.LoadingBegin();
      this.label1.FocusControl = this.CountNumericUpDown;
      this.label1.Location = new System.Drawing.Point( 39, -1 );
      this.label1.Name = "label1";
      this.label1.Size = new System.Drawing.Size( 33, 18 );
      this.label1.Text = "Count";
      this.label1.LoadingEnd();
      // 
      // CountNumericUpDown
      // 
      this.CountNumericUpDown.Location = new System.Drawing.Point( 72, 0 );
      this.CountNumericUpDown.Name = "CountNumericUpDown";
      this.CountNumericUpDown.PropertyName = "Count";
      this.CountNumericUpDown.Size = new System.Drawing.Size( 48, 20 );
      this.CountNumericUpDown.TabIndex = 0;
      this.CountNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
      // 
      // label4
      // 
      this.label4.LoadingBegin();
      this.label4.FocusControl = this.ForeColorPicker;
      this.label4.Location = new System.Drawing.Point( 17, 33 );
      this.label4.Name = "label4";
      this.label4.Size = new System.Drawing.Size( 55, 18 );
      this.label4.Text = "Fore Color";
      this.label4.LoadingEnd();
      // 
      // ForeColorPicker
      // 
      this.ForeColorPicker.Location = new System.Drawing.Point( 72, 32 );
      this.ForeColorPicker.Name = "ForeColorPicker";
      this.ForeColorPicker.PropertyName = "ForeColor";
      this.ForeColorPicker.TabIndex = 1;
      // 
      // OdometerDigitsEditorPlugIn
      // 
      this.Controls.Add( this.label4 );
      this.Controls.Add( this.ForeColorPicker );
      this.Controls.Add( this.label2 );
      this.Controls.Add( this.BorderColorPicker );
      this.Controls.Add( this.label1 );
      this.Controls.Add( this.CountNumericUpDown );
      this.Controls.Add( this.groupBox1 );
      this.Name = "OdometerDigitsEditorPlugIn";
      this.Size = new System.Drawing.Size( 464, 136 );
      this.Title = "Digits Editor";
      this.groupBox1.ResumeLayout( false );
      ( (System.ComponentModel.ISupportInitialize)( this.CountNumericUpDown ) ).EndInit();
      this.ResumeLayout( false );

    }
    #endregion
  }
}
