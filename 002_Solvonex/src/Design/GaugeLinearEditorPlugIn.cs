/*
 * Builds the designer editor panel for a GaugeLinear. InitializeComponent lays out controls whose
 * PropertyName values name the gauge properties they edit, and ties each focus label to a control.
 * CreateSubPlugIns registers five nested editors, and SetSubPlugInsValue gives each one its part
 * of the gauge by position, so both methods must keep the same order.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Solvonex.Classes;
using Solvonex.Design;
using Solvonex.Design.Plugin;
using Solvonex.Design.Plugin.EditorControls;
using Solvonex.Instrumentation.Standard;

namespace Solvonex.Design
{
	/// <summary>
	/// EditorPlugIn for the GaugeLinear.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class GaugeLinearEditorPlugIn: PlugInStandard
	{
		#region Contructors
		public GaugeLinearEditorPlugIn()
		{
			InitializeComponent();
		}
		#endregion

		#region Dispose
		/// <summary>
		/// Disposes the designer's component container only on explicit disposal, then lets the
		/// base class release its own resources.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion

		#region EditorControls
		Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
		Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
		FontButton FontButton;
		EditBox NameTextBox;
		ColorPicker BackColorPicker;
		ColorPicker ForeColorPicker;
		#endregion

		private FocusLabel label1;
		private FocusLabel label2;
		private FocusLabel focusLabel1;
		private FocusLabel label6;
		private System.ComponentModel.Container components = null;
		#region Private

		#region Windows.Forms Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
			this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
			this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.SuspendLayout();
			// 
			// FontButton
			// 
			this.FontButton.Location = new System.Drawing.Point( 224, 104 );
			this.FontButton.Name = "FontButton";
			this.FontButton.PropertyName = "Font";
			this.FontButton.TabIndex = 3;
			// 
			// AutoSizeCheckBox
			// 
			this.AutoSizeCheckBox.Location = new System.Drawing.Point( 224, 160 );
			this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
			this.AutoSizeCheckBox.PropertyName = "AutoSize";
			this.AutoSizeCheckBox.TabIndex = 0;
			this.AutoSizeCheckBox.Text = "Auto Size";
			// 
			// label6
			// 
			this.label6.LoadingBegin();
			this.label6.FocusControl = this.RotationComboBox;
			this.label6.Location = new System.Drawing.Point( 25, 160 );
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size( 47, 19 );
			this.label6.Text = "Rotation";
			this.label6.LoadingEnd();
			// 
			// RotationComboBox
			// 
			this.RotationComboBox.Location = new System.Drawing.Point( 72, 160 );
			this.RotationComboBox.Name = "RotationComboBox";
			this.RotationComboBox.PropertyName = "Rotation";
			this.RotationComboBox.Size = new System.Drawing.Size( 136, 21 );
			this.RotationComboBox.TabIndex = 4;
			// 
			// ForeColorPicker
			// 
			this.ForeColorPicker.Location = new System.Drawing.Point( 72, 104 );
			this.ForeColorPicker.Name = "ForeColorPicker";
			this.ForeColorPicker.PropertyName = "ForeColor";
			this.ForeColorPicker.Size = new System.Drawing.Size( 136, 21 );
			this.ForeColorPicker.TabIndex = 1;
			// 
			// label2
			// 
			this.label2.LoadingBegin();
			this.label2.FocusControl = this.ForeColorPicker;
			this.label2.Location = new System.Drawing.Point( 15, 104 );
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size( 57, 21 );
			this.label2.Text = "Fore Color";
			this.label2.LoadingEnd();
			// 
			// BackColorPicker
			// 
			this.BackColorPicker.Location = new System.Drawing.Point( 72, 128 );
			this.BackColorPicker.Name = "BackColorPicker";
			this.BackColorPicker.PropertyName = "BackColor";
			this.BackColorPicker.Size = new System.Drawing.Size( 136, 21 );
			this.BackColorPicker.TabIndex = 2;
			// 
			// label1
			// 
			this.label1.LoadingBegin();
			this.label1.FocusControl = this.BackColorPicker;
			this.label1.Location = new System.Drawing.Point( 13, 128 );
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size( 59, 21 );
			this.label1.Text = "Back Color";
			this.label1.LoadingEnd();
			// 
			// NameTextBox
			// 
			this.NameTextBox.LoadingBegin();
			this.NameTextBox.Location = new System.Drawing.Point( 72, 40 );
			this.NameTextBox.Name = "NameTextBox";
			this.NameTextBox.PropertyName = "Value";
			this.NameTextBox.Size = new System.Drawing.Size( 136, 20 );
			this.NameTextBox.TabIndex = 13;
			this.NameTextBox.LoadingEnd();
			// 
			// focusLabel1
			// 
			this.focusLabel1.LoadingBegin();
			this.focusLabel1.FocusControl = this.NameTextBox;
			this.focusLabel1.Location = new System.Drawing.Point( 38, 42 );
			this.focusLabel1.Name = "focusLabel1";
			this.focusLabel1.Size = new System.Drawing.Size( 34, 14 );
			this.focusLabel1.Text = "Value";
			this.focusLabel1.LoadingEnd();
			// 
			// GaugeLinearEditorPlugIn
			// 
			this.Controls.Add( this.focusLabel1 );
			this.Controls.Add( this.NameTextBox );
			this.Controls.Add( this.ForeColorPicker );
			this.Controls.Add( this.label2 );
			this.Controls.Add( this.BackColorPicker );
			this.Controls.Add( this.label1 );
			this.Controls.Add( this.RotationComboBox );
			this.Controls.Add( this.AutoSizeCheckBox );
			this.Controls.Add( this.FontButton );
			this.Controls.Add( this.label6 );
			this.Name = "GaugeLinearEditorPlugIn";
			this.Size = new System.Drawing.Size( 448, 208 );
			this.Title = "Gauge Linear Editor";
			this.ResumeLayout( false );
		}
		#endregion

		#region Methods
		public override void CreateSubPlugIns()
		{
			AddSubPlugIn( new PointerGaugeLinearCollectionEditorPlugIn(), "Pointers", false );
			AddSubPlugIn( new ColorSectionCollectionEditorPlugIn(), "Color Sections", false );
			AddSubPlugIn( new ScaleDisplayLinearEditorPlugIn(), "Scale Display", false );
			AddSubPlugIn( new ScaleRangeLinearEditorPlugIn(), "Scale Range", false );
			AddSubPlugIn( new BorderControlEditorPlugIn(), "Border", false );
		}

		/// <summary>
		/// Indexes 0 to 4 follow the AddSubPlugIn order in CreateSubPlugIns, so index 2 is the
		/// Scale Display editor; reordering one method without the other hands an editor the wrong
		/// object.
		/// </summary>
		public override void SetSubPlugInsValue()
		{
			// A Value that is not a GaugeLinear makes the as-cast null, so the first property read
			// throws.
			this.SubPlugIns[0].Value = ( this.Value as GaugeLinear ).Pointers;
			this.SubPlugIns[1].Value = ( this.Value as GaugeLinear ).ColorSections;
			this.SubPlugIns[2].Value = ( this.Value as GaugeLinear ).ScaleDisplay;
			this.SubPlugIns[3].Value = ( this.Value as GaugeLinear ).ScaleRange;
			this.SubPlugIns[4].Value = ( this.Value as GaugeLinear ).Border;
		}
		#endregion

		#endregion
	}
}
