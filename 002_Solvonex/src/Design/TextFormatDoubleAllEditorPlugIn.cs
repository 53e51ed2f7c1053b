/*
 * Lays out a five-input page titled Text Formatting Editor: Style and PrecisionStyle drop-down
 * lists, a Precision spinner, and UnitsText and DateTimeFormat text boxes. Each is tagged with its
 * PropertyName and labelled by a FocusLabel linked through FocusControl. The constructor builds
 * them in InitializeComponent, and Dispose frees the components container before the base.
 */
using System.ComponentModel;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor page for a TextFormatDoubleAll: notation, decimals, units text and date/time format.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class TextFormatDoubleAllEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.ComboBox StyleComboBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.ComboBox PrecisionStyleComboBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
		/// <summary>
		/// Capped at 1000; that assignment sits inside the ISupportInitialize BeginInit/EndInit
		/// pair in InitializeComponent, together with the rest of this control's setup.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.NumericUpDown PrecisionNumericUpDown;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label3;
		private Solvonex.Design.Plugin.EditorControls.EditBox UnitsTextEditBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label4;
		private Solvonex.Design.Plugin.EditorControls.EditBox DateTimeFormatEditBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label5;
		private System.ComponentModel.Container components = null;

		public TextFormatDoubleAllEditorPlugIn()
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
			this.PrecisionStyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.PrecisionNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			((System.ComponentModel.ISupportInitialize)(this.PrecisionNumericUpDown)).BeginInit();
			this.label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.UnitsTextEditBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
			this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.DateTimeFormatEditBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
			this.label5 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.LoadingBegin();
			this.label1.FocusControl = this.StyleComboBox;
			this.label1.Location = new System.Drawing.Point(94, 17);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(34, 18);
			this.label1.Text = "Style";
			this.label1.LoadingEnd();
			// 
			// StyleComboBox
			// 
			this.StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.StyleComboBox.Location = new System.Drawing.Point(128, 16);
			this.StyleComboBox.Name = "StyleComboBox";
			this.StyleComboBox.PropertyName = "Style";
			this.StyleComboBox.Size = new System.Drawing.Size(136, 21);
			this.StyleComboBox.TabIndex = 1;
			// 
			// label2
			// 
			this.label2.LoadingBegin();
			this.label2.FocusControl = this.PrecisionStyleComboBox;
			this.label2.Location = new System.Drawing.Point(34, 41);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(94, 18);
			this.label2.Text = "Precision Style";
			this.label2.LoadingEnd();
			// 
			// PrecisionStyleComboBox
			// 
			this.PrecisionStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.PrecisionStyleComboBox.Location = new System.Drawing.Point(128, 40);
			this.PrecisionStyleComboBox.Name = "PrecisionStyleComboBox";
			this.PrecisionStyleComboBox.PropertyName = "PrecisionStyle";
			this.PrecisionStyleComboBox.Size = new System.Drawing.Size(136, 21);
			this.PrecisionStyleComboBox.TabIndex = 3;
			// 
			// label3
			// 
			this.label3.LoadingBegin();
			this.label3.FocusControl = this.PrecisionNumericUpDown;
			this.label3.Location = new System.Drawing.Point(70, 65);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(58, 18);
			this.label3.Text = "Precision";
			this.label3.LoadingEnd();
			// 
			// PrecisionNumericUpDown
			// 
			this.PrecisionNumericUpDown.Location = new System.Drawing.Point(128, 64);
			this.PrecisionNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
			this.PrecisionNumericUpDown.Name = "PrecisionNumericUpDown";
			this.PrecisionNumericUpDown.PropertyName = "Precision";
			this.PrecisionNumericUpDown.Size = new System.Drawing.Size(64, 20);
			this.PrecisionNumericUpDown.TabIndex = 5;
			this.PrecisionNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// label4
			// 
			this.label4.LoadingBegin();
			this.label4.FocusControl = this.UnitsTextEditBox;
			this.label4.Location = new System.Drawing.Point(64, 89);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(64, 18);
			this.label4.Text = "Units Text";
			this.label4.LoadingEnd();
			// 
			// UnitsTextEditBox
			// 
			this.UnitsTextEditBox.LoadingBegin();
			this.UnitsTextEditBox.Location = new System.Drawing.Point(128, 88);
			this.UnitsTextEditBox.Name = "UnitsTextEditBox";
			this.UnitsTextEditBox.PropertyName = "UnitsText";
			this.UnitsTextEditBox.Size = new System.Drawing.Size(136, 20);
			this.UnitsTextEditBox.TabIndex = 7;
			this.UnitsTextEditBox.LoadingEnd();
			// 
			// label5
			// 
			this.label5.LoadingBegin();
			this.label5.FocusControl = this.DateTimeFormatEditBox;
			this.label5.Location = new System.Drawing.Point(28, 113);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(100, 18);
			this.label5.Text = "Date Time Format";
			this.label5.LoadingEnd();
			// 
			// DateTimeFormatEditBox
			// 
			this.DateTimeFormatEditBox.LoadingBegin();
			this.DateTimeFormatEditBox.Location = new System.Drawing.Point(128, 112);
			this.DateTimeFormatEditBox.Name = "DateTimeFormatEditBox";
			this.DateTimeFormatEditBox.PropertyName = "DateTimeFormat";
			this.DateTimeFormatEditBox.Size = new System.Drawing.Size(136, 20);
			this.DateTimeFormatEditBox.TabIndex = 9;
			this.DateTimeFormatEditBox.LoadingEnd();
			// 
			// TextFormatDoubleAllEditorPlugIn
			// 
			this.Controls.Add(this.label1);
			this.Controls.Add(this.StyleComboBox);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.PrecisionStyleComboBox);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.PrecisionNumericUpDown);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.UnitsTextEditBox);
			this.Controls.Add(this.label5);
			this.Controls.Add(this.DateTimeFormatEditBox);
			this.Name = "TextFormatDoubleAllEditorPlugIn";
			this.Size = new System.Drawing.Size(432, 200);
			this.Title = "Text Formatting Editor";
			((System.ComponentModel.ISupportInitialize)(this.PrecisionNumericUpDown)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
