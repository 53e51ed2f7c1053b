/*
 * Lays out a two-input page titled Text Formatting Editor: a Style drop-down list and a
 * FixedLength spinner. Each is tagged with its PropertyName and labelled by a FocusLabel linked
 * through FocusControl. The constructor builds them in InitializeComponent, and Dispose frees the
 * components container before the base.
 */
using System.ComponentModel;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor page for a TextFormatInteger: the number base and the fixed length (0 = free).
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class TextFormatIntegerEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.ComboBox StyleComboBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		/// <summary>
		/// Its range tops out at 1000, set inside the ISupportInitialize BeginInit/EndInit pair in
		/// InitializeComponent.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.NumericUpDown FixedLengthNumericUpDown;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
		private System.ComponentModel.Container components = null;

		public TextFormatIntegerEditorPlugIn()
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
			this.FixedLengthNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			((System.ComponentModel.ISupportInitialize)(this.FixedLengthNumericUpDown)).BeginInit();
			this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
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
			this.label2.FocusControl = this.FixedLengthNumericUpDown;
			this.label2.Location = new System.Drawing.Point(44, 41);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(76, 18);
			this.label2.Text = "Fixed Length";
			this.label2.LoadingEnd();
			// 
			// FixedLengthNumericUpDown
			// 
			this.FixedLengthNumericUpDown.Location = new System.Drawing.Point(120, 40);
			this.FixedLengthNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
			this.FixedLengthNumericUpDown.Name = "FixedLengthNumericUpDown";
			this.FixedLengthNumericUpDown.PropertyName = "FixedLength";
			this.FixedLengthNumericUpDown.Size = new System.Drawing.Size(64, 20);
			this.FixedLengthNumericUpDown.TabIndex = 3;
			this.FixedLengthNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// TextFormatIntegerEditorPlugIn
			// 
			this.Controls.Add(this.label1);
			this.Controls.Add(this.StyleComboBox);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.FixedLengthNumericUpDown);
			this.Name = "TextFormatIntegerEditorPlugIn";
			this.Size = new System.Drawing.Size(432, 200);
			this.Title = "Text Formatting Editor";
			((System.ComponentModel.ISupportInitialize)(this.FixedLengthNumericUpDown)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
