/*
 * Builds an editor page with a drop-down list bound to Style and a number box bound to
 * ThicknessDesired, capped at 1000, each paired with a label that passes focus to it. Both labels
 * end at x 120 (86 + 34, 62 + 58), where the inputs start.
 */
using System.ComponentModel;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor page for a control's Border: its style and thickness.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class BorderControlEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.ComboBox StyleComboBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.NumericUpDown ThicknessDesiredNumericUpDown;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
		private System.ComponentModel.Container components = null;

		public BorderControlEditorPlugIn()
			: base()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Releases the container only on an explicit Dispose, not from a finalizer; base.Dispose
		/// then releases the child controls.
		/// </summary>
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
			this.ThicknessDesiredNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			((System.ComponentModel.ISupportInitialize)(this.ThicknessDesiredNumericUpDown)).BeginInit();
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
			this.label2.FocusControl = this.ThicknessDesiredNumericUpDown;
			this.label2.Location = new System.Drawing.Point(62, 41);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(58, 18);
			this.label2.Text = "Thickness";
			this.label2.LoadingEnd();
			// 
			// ThicknessDesiredNumericUpDown
			// 
			this.ThicknessDesiredNumericUpDown.Location = new System.Drawing.Point(120, 40);
			this.ThicknessDesiredNumericUpDown.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
			this.ThicknessDesiredNumericUpDown.Name = "ThicknessDesiredNumericUpDown";
			this.ThicknessDesiredNumericUpDown.PropertyName = "ThicknessDesired";
			this.ThicknessDesiredNumericUpDown.Size = new System.Drawing.Size(64, 20);
			this.ThicknessDesiredNumericUpDown.TabIndex = 3;
			this.ThicknessDesiredNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// BorderControlEditorPlugIn
			// 
			this.Controls.Add(this.label1);
			this.Controls.Add(this.StyleComboBox);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.ThicknessDesiredNumericUpDown);
			this.Name = "BorderControlEditorPlugIn";
			this.Size = new System.Drawing.Size(432, 200);
			this.Title = "Border Editor";
			((System.ComponentModel.ISupportInitialize)(this.ThicknessDesiredNumericUpDown)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
