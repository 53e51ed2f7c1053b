/*
 * Lays out a fixed form of four inputs on a PlugInStandard page titled Shadow Editor, each tagged
 * with a PropertyName of Style, Color, Offset or Stretched. The constructor runs
 * InitializeComponent, which builds the controls, links three FocusLabels to their inputs through
 * FocusControl and adds all seven to the page. Dispose frees the components container before the
 * base class.
 */
using System.ComponentModel;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor page for a text Shadow: its side, colour, offset and whether it is stretched.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class ShadowEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.ComboBox StyleComboBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker ColorColorPicker;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
		/// <summary>
		/// Its Maximum of 1000 is set between the ISupportInitialize BeginInit and EndInit calls in
		/// InitializeComponent.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.NumericUpDown OffsetNumericUpDown;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label3;
		private Solvonex.Design.Plugin.EditorControls.CheckBox StretchedCheckBox;
		private System.ComponentModel.Container components = null;

		public ShadowEditorPlugIn()
			: base()
		{
			InitializeComponent();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.StyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.ColorColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
			this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.OffsetNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			((System.ComponentModel.ISupportInitialize)(this.OffsetNumericUpDown)).BeginInit();
			this.label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.StretchedCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.LoadingBegin();
			this.label1.FocusControl = this.StyleComboBox;
			this.label1.Location = new System.Drawing.Point(86, 17);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(34, 18);
			this.label1.Text = "Style";
			this.label1.LoadingEnd();
			// 
			// StyleComboBox
			// 
			this.StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.StyleComboBox.Location = new System.Drawing.Point(120, 16);
			this.StyleComboBox.Name = "StyleComboBox";
			this.StyleComboBox.PropertyName = "Style";
			this.StyleComboBox.Size = new System.Drawing.Size(136, 21);
			this.StyleComboBox.TabIndex = 1;
			// 
			// label2
			// 
			this.label2.LoadingBegin();
			this.label2.FocusControl = this.ColorColorPicker;
			this.label2.Location = new System.Drawing.Point(86, 41);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(34, 18);
			this.label2.Text = "Color";
			this.label2.LoadingEnd();
			// 
			// ColorColorPicker
			// 
			this.ColorColorPicker.Location = new System.Drawing.Point(120, 40);
			this.ColorColorPicker.Name = "ColorColorPicker";
			this.ColorColorPicker.PropertyName = "Color";
			this.ColorColorPicker.Size = new System.Drawing.Size(136, 21);
			this.ColorColorPicker.TabIndex = 3;
			// 
			// label3
			// 
			this.label3.LoadingBegin();
			this.label3.FocusControl = this.OffsetNumericUpDown;
			this.label3.Location = new System.Drawing.Point(80, 65);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(40, 18);
			this.label3.Text = "Offset";
			this.label3.LoadingEnd();
			// 
			// OffsetNumericUpDown
			// 
			this.OffsetNumericUpDown.Location = new System.Drawing.Point(120, 64);
			this.OffsetNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
			this.OffsetNumericUpDown.Name = "OffsetNumericUpDown";
			this.OffsetNumericUpDown.PropertyName = "Offset";
			this.OffsetNumericUpDown.Size = new System.Drawing.Size(64, 20);
			this.OffsetNumericUpDown.TabIndex = 5;
			this.OffsetNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// StretchedCheckBox
			// 
			this.StretchedCheckBox.Location = new System.Drawing.Point(120, 88);
			this.StretchedCheckBox.Name = "StretchedCheckBox";
			this.StretchedCheckBox.PropertyName = "Stretched";
			this.StretchedCheckBox.Size = new System.Drawing.Size(200, 24);
			this.StretchedCheckBox.TabIndex = 6;
			this.StretchedCheckBox.Text = "Stretched";
			// 
			// ShadowEditorPlugIn
			// 
			this.Controls.Add(this.label1);
			this.Controls.Add(this.StyleComboBox);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.ColorColorPicker);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.OffsetNumericUpDown);
			this.Controls.Add(this.StretchedCheckBox);
			this.Name = "ShadowEditorPlugIn";
			this.Size = new System.Drawing.Size(432, 200);
			this.Title = "Shadow Editor";
			((System.ComponentModel.ISupportInitialize)(this.OffsetNumericUpDown)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
