/*
 * Holds two classes: an editor page for a SevenSegmentHexadecimal, laid out with a Value box, a
 * Digit group, back colour, rotation and auto size, and a control designer that strips inherited
 * properties and events from what the designer shows. The page adds four sub-pages and fills them
 * by index from the edited object.
 */
namespace Solvonex.Design
{
	using System.Collections;


	[System.ComponentModel.DesignerCategoryAttribute("Form"), System.ComponentModel.ToolboxItem( false )]
	public class SevenSegmentHexadecimalEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
		private Solvonex.Design.Plugin.EditorControls.ComboBox DigitLeadingStyleComboBox;
		private Solvonex.Design.Plugin.EditorControls.NumericUpDown DigitSpacingNumericUpDown;
		private Solvonex.Design.Plugin.EditorControls.NumericUpDown DigitCountNumericUpDown;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label5;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label7;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label8;
		private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label3;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
		private System.Windows.Forms.GroupBox DigitGroupBox;
		/// <summary>
		/// Despite its name it binds to Value, with LongFormat set to All.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;

		private System.ComponentModel.Container components = null;

		public SevenSegmentHexadecimalEditorPlugIn()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			// The container stays null unless components are added, so the null check guards the
			// call.
			if( disposing && (components != null) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.label7 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.label8 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
			this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.DigitGroupBox = new System.Windows.Forms.GroupBox();
			this.DigitLeadingStyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.DigitSpacingNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.DigitCountNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			this.label5 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.DigitGroupBox.SuspendLayout();
			( (System.ComponentModel.ISupportInitialize)this.DigitSpacingNumericUpDown ).BeginInit();
			( (System.ComponentModel.ISupportInitialize)this.DigitCountNumericUpDown ).BeginInit();
			this.SuspendLayout();
			// 
			// AutoSizeCheckBox
			// 
			this.AutoSizeCheckBox.Location = new System.Drawing.Point( 216, 192 );
			this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
			this.AutoSizeCheckBox.PropertyName = "AutoSize";
			this.AutoSizeCheckBox.TabIndex = 0;
			this.AutoSizeCheckBox.Text = "Auto Size";
			// 
			// label7
			// 
			this.label7.LoadingBegin();
			this.label7.FocusControl = this.DigitSpacingNumericUpDown;
			this.label7.Location = new System.Drawing.Point( 45, 47 );
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size( 43, 18 );
			this.label7.Text = "Spacing";
			this.label7.LoadingEnd();
			// 
			// RotationComboBox
			// 
			this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.RotationComboBox.Location = new System.Drawing.Point( 64, 192 );
			this.RotationComboBox.Name = "RotationComboBox";
			this.RotationComboBox.PropertyName = "Rotation";
			this.RotationComboBox.Size = new System.Drawing.Size( 136, 21 );
			this.RotationComboBox.TabIndex = 3;
			// 
			// label8
			// 
			this.label8.LoadingBegin();
			this.label8.FocusControl = this.DigitCountNumericUpDown;
			this.label8.Location = new System.Drawing.Point( 55, 23 );
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size( 33, 18 );
			this.label8.Text = "Count";
			this.label8.LoadingEnd();
			// 
			// label3
			// 
			this.label3.LoadingBegin();
			this.label3.FocusControl = this.RotationComboBox;
			this.label3.Location = new System.Drawing.Point( 19, 192 );
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size( 45, 18 );
			this.label3.Text = "Rotation";
			this.label3.LoadingEnd();
			// 
			// BackColorPicker
			// 
			this.BackColorPicker.Location = new System.Drawing.Point( 64, 160 );
			this.BackColorPicker.Name = "BackColorPicker";
			this.BackColorPicker.PropertyName = "BackColor";
			this.BackColorPicker.Size = new System.Drawing.Size( 136, 21 );
			this.BackColorPicker.TabIndex = 2;
			// 
			// label1
			// 
			this.label1.LoadingBegin();
			this.label1.FocusControl = this.BackColorPicker;
			this.label1.Location = new System.Drawing.Point( 7, 161 );
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size( 57, 18 );
			this.label1.Text = "Back Color";
			this.label1.LoadingEnd();
			// 
			// NameTextBox
			// 
			this.NameTextBox.LoadingBegin();
			this.NameTextBox.Location = new System.Drawing.Point( 64, 32 );
			this.NameTextBox.LongFormat = Solvonex.Design.Plugin.EditorControls.EditBoxLongFormat.All;
			this.NameTextBox.Name = "NameTextBox";
			this.NameTextBox.PropertyName = "Value";
			this.NameTextBox.Size = new System.Drawing.Size( 136, 20 );
			this.NameTextBox.TabIndex = 15;
			this.NameTextBox.LoadingEnd();
			// 
			// focusLabel1
			// 
			this.focusLabel1.LoadingBegin();
			this.focusLabel1.FocusControl = this.NameTextBox;
			this.focusLabel1.Location = new System.Drawing.Point( 30, 34 );
			this.focusLabel1.Name = "focusLabel1";
			this.focusLabel1.Size = new System.Drawing.Size( 34, 14 );
			this.focusLabel1.Text = "Value";
			this.focusLabel1.LoadingEnd();
			// 
			// DigitGroupBox
			// 
			this.DigitGroupBox.Controls.Add( this.DigitLeadingStyleComboBox );
			this.DigitGroupBox.Controls.Add( this.DigitSpacingNumericUpDown );
			this.DigitGroupBox.Controls.Add( this.DigitCountNumericUpDown );
			this.DigitGroupBox.Controls.Add( this.label5 );
			this.DigitGroupBox.Controls.Add( this.label7 );
			this.DigitGroupBox.Controls.Add( this.label8 );
			this.DigitGroupBox.Location = new System.Drawing.Point( 216, 26 );
			this.DigitGroupBox.Name = "DigitGroupBox";
			this.DigitGroupBox.Size = new System.Drawing.Size( 216, 104 );
			this.DigitGroupBox.TabIndex = 1;
			this.DigitGroupBox.TabStop = false;
			this.DigitGroupBox.Text = "Digit";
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
			// DigitSpacingNumericUpDown
			// 
			this.DigitSpacingNumericUpDown.Location = new System.Drawing.Point( 88, 48 );
			this.DigitSpacingNumericUpDown.Name = "DigitSpacingNumericUpDown";
			this.DigitSpacingNumericUpDown.PropertyName = "DigitSpacing";
			this.DigitSpacingNumericUpDown.Size = new System.Drawing.Size( 48, 20 );
			this.DigitSpacingNumericUpDown.TabIndex = 1;
			this.DigitSpacingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// DigitCountNumericUpDown
			// 
			this.DigitCountNumericUpDown.Location = new System.Drawing.Point( 88, 24 );
			this.DigitCountNumericUpDown.Name = "DigitCountNumericUpDown";
			this.DigitCountNumericUpDown.PropertyName = "DigitCount";
			this.DigitCountNumericUpDown.Size = new System.Drawing.Size( 48, 20 );
			this.DigitCountNumericUpDown.TabIndex = 0;
			this.DigitCountNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// label5
			// 
			this.label5.LoadingBegin();
			this.label5.FocusControl = this.DigitLeadingStyleComboBox;
			this.label5.Location = new System.Drawing.Point( 18, 72 );
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size( 70, 18 );
			this.label5.Text = "Leading Style";
			this.label5.LoadingEnd();
			// 
			// SevenSegmentHexadecimalEditorPlugIn
			// 
			this.Controls.Add( this.AutoSizeCheckBox );
			this.Controls.Add( this.DigitGroupBox );
			this.Controls.Add( this.RotationComboBox );
			this.Controls.Add( this.label3 );
			this.Controls.Add( this.BackColorPicker );
			this.Controls.Add( this.label1 );
			this.Controls.Add( this.NameTextBox );
			this.Controls.Add( this.focusLabel1 );
			this.Name = "SevenSegmentHexadecimalEditorPlugIn";
			this.Size = new System.Drawing.Size( 472, 280 );
			this.Title = "Seven-Segment Hexadecimal Editor";
			this.DigitGroupBox.ResumeLayout( false );
			( (System.ComponentModel.ISupportInitialize)this.DigitSpacingNumericUpDown ).EndInit();
			( (System.ComponentModel.ISupportInitialize)this.DigitCountNumericUpDown ).EndInit();
			this.ResumeLayout( false );
		}

		/// <summary>
		/// Indices follow this order: 0 Value, 1 Segment, 2 Outline, 3 Border; SetSubPlugInsValue
		/// depends on it.
		/// </summary>
		public override void CreateSubPlugIns()
		{
			this.AddSubPlugIn( new ValueLongEditorPlugIn(), "Value", false );
			this.AddSubPlugIn( new Segment7EditorPlugIn(), "Segment", false );
			this.AddSubPlugIn( new OutlineEditorPlugIn(), "Outline", false );
			this.AddSubPlugIn( new BorderControlEditorPlugIn(), "Border", false );
		}

		public override void SetSubPlugInsValue()
		{
			// Assignments run 0, 2, 1, 3 but only the indices matter; the direct cast throws
			// InvalidCastException if Value is another type, and a null Value makes the member
			// access throw.
			this.SubPlugIns[0].Value = ( (Solvonex.Instrumentation.Standard.SevenSegmentHexadecimal)this.Value ).Value;
			this.SubPlugIns[2].Value = ( (Solvonex.Instrumentation.Standard.SevenSegmentHexadecimal)this.Value ).Outline;
			this.SubPlugIns[1].Value = ( (Solvonex.Instrumentation.Standard.SevenSegmentHexadecimal)this.Value ).Segment;
			this.SubPlugIns[3].Value = ( (Solvonex.Instrumentation.Standard.SevenSegmentHexadecimal)this.Value ).Border;
		}
	}
}

namespace Solvonex.Design
{
	using System.Collections;


	public class SevenSegmentIntegerDesigner: System.Windows.Forms.Design.ControlDesigner
	{

		/// <summary>
		/// Calls the base first, then removes each key so the property no longer appears;
		/// IDictionary.Remove does nothing when a key is absent.
		/// </summary>
		protected override void PostFilterProperties( IDictionary properties )
		{
			base.PostFilterProperties( properties );

			properties.Remove( "BackgroundImage" );
			properties.Remove( "Font" );
			properties.Remove( "ForeColor" );
			properties.Remove( "ImeMode" );
			properties.Remove( "RightToLeft" );
			properties.Remove( "TabStop" );
			properties.Remove( "TabIndex" );
			properties.Remove( "Text" );
			properties.Remove( "CausesValidation" );
		}


		/// <summary>
		/// Hides the keyboard, focus and validation events along with the change events of the
		/// removed properties.
		/// </summary>
		protected override void PostFilterEvents( IDictionary events )
		{
			base.PostFilterEvents( events );

			events.Remove( "BackgroundImageChanged" );
			events.Remove( "ImeModeChanged" );
			events.Remove( "FontChanged" );
			events.Remove( "ForeColorChanged" );
			events.Remove( "RightToLeftChanged" );
			events.Remove( "TextChanged" );
			events.Remove( "TabStopChanged" );
			events.Remove( "TabIndexChanged" );
			events.Remove( "KeyDown" );
			events.Remove( "KeyUp" );
			events.Remove( "KeyPress" );
			events.Remove( "Enter" );
			events.Remove( "Leave" );
			events.Remove( "CausesValidationChanged" );
			events.Remove( "Validating" );
			events.Remove( "Validated" );
		}
	}
}
