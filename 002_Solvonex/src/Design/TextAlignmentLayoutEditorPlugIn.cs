/*
 * Lays out a two-input page titled Alignment Editor: a Style drop-down list and a Margin text box.
 * Each is tagged with a PropertyName and labelled by a FocusLabel that points at it. The
 * constructor builds everything through InitializeComponent, and Dispose frees the components
 * container before calling the base.
 */
using System.ComponentModel;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor page for one direction of a TextLayoutFull: alignment style and margin (a fraction of a character).
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class TextAlignmentLayoutEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.ComboBox StyleComboBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		/// <summary>
		/// A free-text box rather than a numeric spinner, so no range is set on it here.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.EditBox MarginEditBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
		private System.ComponentModel.Container components = null;

		public TextAlignmentLayoutEditorPlugIn()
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
			this.MarginEditBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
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
			this.label2.FocusControl = this.MarginEditBox;
			this.label2.Location = new System.Drawing.Point(80, 41);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(40, 18);
			this.label2.Text = "Margin";
			this.label2.LoadingEnd();
			// 
			// MarginEditBox
			// 
			this.MarginEditBox.LoadingBegin();
			this.MarginEditBox.Location = new System.Drawing.Point(120, 40);
			this.MarginEditBox.Name = "MarginEditBox";
			this.MarginEditBox.PropertyName = "Margin";
			this.MarginEditBox.Size = new System.Drawing.Size(136, 20);
			this.MarginEditBox.TabIndex = 3;
			this.MarginEditBox.LoadingEnd();
			// 
			// TextAlignmentLayoutEditorPlugIn
			// 
			this.Controls.Add(this.label1);
			this.Controls.Add(this.StyleComboBox);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.MarginEditBox);
			this.Name = "TextAlignmentLayoutEditorPlugIn";
			this.Size = new System.Drawing.Size(432, 200);
			this.Title = "Alignment Editor";
			this.ResumeLayout(false);
		}
		#endregion
	}
}
