/*
 * Supplies the designer editing panel for a SevenSegmentBinary instrument. InitializeComponent
 * lays out the panel's own controls, each tagged with a PropertyName, and pairs each FocusLabel
 * with the control it focuses. CreateSubPlugIns registers four sub-editors in a fixed order.
 * SetSubPlugInsValue then hands each sub-editor the matching part of the edited SevenSegmentBinary
 * by that same position.
 */
namespace Solvonex.Design{
  using Solvonex.Design.Plugin;
  using Solvonex.Design.Plugin.EditorControls;
  using Solvonex.Instrumentation.Standard;
  using System.ComponentModel;

  [ System.ComponentModel.DesignerCategory( "Form" ) ]
  [ System.ComponentModel.ToolboxItem( false ) ]
  public class SevenSegmentBinaryEditorPlugIn : PlugInStandard{
    private CheckBox AutoSizeCheckBox;
    private System.Windows.Forms.GroupBox groupBox2;
    private FocusLabel label5;
    private FocusLabel label7;
    private FocusLabel label8;
    private ComboBox DigitLeadingStyleComboBox;
    private NumericUpDown DigitSpacingNumericUpDown;
    private NumericUpDown DigitCountNumericUpDown;
    private ComboBox RotationComboBox;
    private FocusLabel label6;
    private FocusLabel label1;
    private ColorPicker BackColorPicker;
    private EditBox NameTextBox;
    private FocusLabel focusLabel1;
    private System.ComponentModel.Container components = null;
    public SevenSegmentBinaryEditorPlugIn():base(){
      //
      // Code Required By Component
      //
      InitializeComponent();
    }
    /// <summary>
    /// Only an explicit dispose releases the components container; the base call always runs.
    /// </summary>
    protected override void Dispose( bool disposing ){
      if ( disposing ){
        if ( components != null ){
          components.Dispose();
        }
      }

      base.Dispose( disposing );
    }
    private void InitializeComponent(){
      AutoSizeCheckBox = new CheckBox();
      this.groupBox2 = new System.Windows.Forms.GroupBox();
      label7 = new FocusLabel();
      label8 = new FocusLabel();
      RotationComboBox = new ComboBox();
      label6 = new FocusLabel();
      BackColorPicker = new ColorPicker();
      label1 = new FocusLabel();
      NameTextBox = new EditBox();
      focusLabel1 = new FocusLabel();
      DigitLeadingStyleComboBox = new ComboBox();
      DigitSpacingNumericUpDown = new NumericUpDown();
      DigitCountNumericUpDown = new NumericUpDown();
      label5 = new FocusLabel();
      this.groupBox2.SuspendLayout();
      ( ( System.ComponentModel.ISupportInitialize )( DigitSpacingNumericUpDown ) ).BeginInit();
      ( ( System.ComponentModel.ISupportInitialize )( DigitCountNumericUpDown ) ).BeginInit();
      SuspendLayout();
      //
      // AutoSizeCheckBox
      //
      AutoSizeCheckBox.Location = new System.Drawing.Point( 224, 168 );
      AutoSizeCheckBox.Name = "AutoSizeCheckBox";
      AutoSizeCheckBox.PropertyName = "AutoSize";
      AutoSizeCheckBox.TabIndex = 0;
      AutoSizeCheckBox.Text = "Auto Size";
      //
      // DigitLeadingStyleComboBox
      //
      this.DigitLeadingStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.DigitLeadingStyleComboBox.Location = new System.Drawing.Point( 88, 72 );
      this.DigitLeadingStyleComboBox.Name = "DigitLeadingStyleComboBox";
      this.DigitLeadingStyleComboBox.PropertyName = "DigitLeadingStyle";
      this.DigitLeadingStyleComboBox.Size = new System.Drawing.Size( 121, 21 );
      this.DigitLeadingStyleComboBox.TabIndex = 2;
      //
      // groupBox2
      //
      this.groupBox2.Controls.AddRange( new System.Windows.Forms.Control[] { this.label8, this.DigitSpacingNumericUpDown, this.DigitLeadingStyleComboBox, this.DigitCountNumericUpDown, this.label7, this.label5 } );
      this.groupBox2.Location = new System.Drawing.Point( 224, 10 );
      this.groupBox2.Name = "groupBox2";
      this.groupBox2.Size = new System.Drawing.Size( 216, 104 );
      this.groupBox2.TabIndex = 2;
      this.groupBox2.TabStop = false;
      this.groupBox2.Text = "Digit";
      //
      // label7
      //
      label7.LoadingBegin();
      label7.FocusControl = DigitSpacingNumericUpDown;
      label7.Location = new System.Drawing.Point( 45, 47 );
      label7.Name = "label7";
      label7.Size = new System.Drawing.Size( 43, 18 );
      label7.Text = "Spacing";
      label7.LoadingEnd();
      //
      // label8
      //
      label8.LoadingBegin();
      label8.FocusControl = DigitCountNumericUpDown;
      label8.Location = new System.Drawing.Point( 55, 23 );
      label8.Name = "label8";
      label8.Size = new System.Drawing.Size( 33, 18 );
      label8.Text = "Count";
      label8.LoadingEnd();
      //
      // RotationComboBox
      //
      this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.RotationComboBox.Location = new System.Drawing.Point( 72, 168 );
      this.RotationComboBox.Name = "RotationComboBox";
      this.RotationComboBox.PropertyName = "Rotation";
      this.RotationComboBox.Size = new System.Drawing.Size( 136, 21 );
      this.RotationComboBox.TabIndex = 3;
      //
      // label6
      //
      label6.LoadingBegin();
      label6.FocusControl = RotationComboBox;
      label6.Location = new System.Drawing.Point( 27, 168 );
      label6.Name = "label6";
      label6.Size = new System.Drawing.Size( 45, 18 );
      label6.Text = "Rotation";
      label6.LoadingEnd();
      //
      // BackColorPicker
      //
      BackColorPicker.Location = new System.Drawing.Point( 72, 136 );
      BackColorPicker.Name = "BackColorPicker";
      BackColorPicker.PropertyName = "BackColor";
      BackColorPicker.Size = new System.Drawing.Size( 136, 21 );
      BackColorPicker.TabIndex = 1;
      //
      // label1
      //
      label1.LoadingBegin();
      label1.FocusControl = BackColorPicker;
      label1.Location = new System.Drawing.Point( 15, 137 );
      label1.Name = "label1";
      label1.Size = new System.Drawing.Size( 57, 18 );
      label1.Text = "Back Color";
      label1.LoadingEnd();
      //
      // NameTextBox
      //
      NameTextBox.LoadingBegin();
      NameTextBox.LongFormat = EditBoxLongFormat.FileFolder;
      NameTextBox.Location = new System.Drawing.Point( 72, 16 );
      NameTextBox.Name = "NameTextBox";
      NameTextBox.PropertyName = "Value";
      NameTextBox.Size = new System.Drawing.Size( 136, 20 );
      NameTextBox.TabIndex = 15;
      NameTextBox.LoadingEnd();
      //
      // focusLabel1
      //
      focusLabel1.LoadingBegin();
      focusLabel1.FocusControl = this.NameTextBox;
      focusLabel1.Location = new System.Drawing.Point( 38, 18 );
      focusLabel1.Name = "focusLabel1";
      focusLabel1.Size = new System.Drawing.Size( 34, 14 );
      focusLabel1.Text = "Value";
      focusLabel1.LoadingEnd();
      //
      // DigitSpacingNumericUpDown
      //
      DigitSpacingNumericUpDown.Location = new System.Drawing.Point( 88, 48 );
      DigitSpacingNumericUpDown.Name = "DigitSpacingNumericUpDown";
      DigitSpacingNumericUpDown.PropertyName = "DigitSpacing";
      DigitSpacingNumericUpDown.Size = new System.Drawing.Size( 48, 20 );
      DigitSpacingNumericUpDown.TabIndex = 1;
      DigitSpacingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      //
      // DigitCountNumericUpDown
      //
      DigitCountNumericUpDown.Location = new System.Drawing.Point( 88, 24 );
      DigitCountNumericUpDown.Name = "DigitCountNumericUpDown";
      DigitCountNumericUpDown.PropertyName = "DigitCount";
      DigitCountNumericUpDown.Size = new System.Drawing.Size( 48, 20 );
      DigitCountNumericUpDown.TabIndex = 0;
      DigitCountNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
      //
      // label5
      //
      label5.LoadingBegin();
      label5.FocusControl = this.DigitLeadingStyleComboBox;
      label5.Location = new System.Drawing.Point( 18, 72 );
      label5.Name = "label5";
      label5.Size = new System.Drawing.Size( 70, 18 );
      label5.Text = "Leading Style";
      label5.LoadingEnd();
      //
      // SevenSegmentBinaryEditorPlugIn
      //
      Size = new System.Drawing.Size( 472, 248 );
      Name = "SevenSegmentBinaryEditorPlugIn";
      Title = "Seven-Segment Binary Editor";
      Controls.Add( groupBox2 );
      Controls.Add( AutoSizeCheckBox );
      Controls.Add( label1 );
      Controls.Add( RotationComboBox );
      Controls.Add( label6 );
      Controls.Add( BackColorPicker );
      Controls.Add( NameTextBox );
      Controls.Add( focusLabel1 );
      this.groupBox2.ResumeLayout( false );
      ( ( System.ComponentModel.ISupportInitialize )( DigitSpacingNumericUpDown ) ).EndInit();
      ( ( System.ComponentModel.ISupportInitialize )( DigitCountNumericUpDown ) ).EndInit();
      ResumeLayout( false );
    }

    ///<summary>
    ///Creates a set of SubPlugIns to assign to this PlugIn
    ///</summary>
    public override  void CreateSubPlugIns(){
      // The order here sets the SubPlugIns indexes read in SetSubPlugInsValue, so a reorder must
      // change both.
      AddSubPlugIn( new ValueLongEditorPlugIn(), "Value", false );
      AddSubPlugIn( new Segment7EditorPlugIn(), "Segment", false );
      AddSubPlugIn( new OutlineEditorPlugIn(), "Outline", false );
      AddSubPlugIn( new BorderControlEditorPlugIn(), "Border", false );
    }

    ///<summary>
    ///Sets the SubPlugIns' Value to the appropriate parameters.
    ///</summary>
    public override  void SetSubPlugInsValue(){
      // If Value is not a SevenSegmentBinary, the as cast yields null and each of these lines
      // throws.
      SubPlugIns[ 0 ].Value = ( Value as SevenSegmentBinary ).Value;
      SubPlugIns[ 1 ].Value = ( Value as SevenSegmentBinary ).Segment;
      SubPlugIns[ 2 ].Value = ( Value as SevenSegmentBinary ).Outline;
      SubPlugIns[ 3 ].Value = ( Value as SevenSegmentBinary ).Border;
    }
  }
}
