/*
 * Builds the text page as a multi-line editor tagged AsString beside a Value label that names it
 * as FocusControl; unlike the number pages, its editor is set up without a LoadingBegin/LoadingEnd
 * bracket.
 */
using System.ComponentModel;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor page for a ValueString: its text.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class ValueStringEditorPlugIn : PlugInStandard
	{
		/// <summary>
		/// Set 224 pixels wide, against 136 for the edit boxes of the number and date pages.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.EditMultiLine AsStringEditMultiLine;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private System.ComponentModel.Container components = null;

		public ValueStringEditorPlugIn()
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
			this.AsStringEditMultiLine = new Solvonex.Design.Plugin.EditorControls.EditMultiLine();
			this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.LoadingBegin();
			this.label1.FocusControl = this.AsStringEditMultiLine;
			this.label1.Location = new System.Drawing.Point(86, 17);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(34, 18);
			this.label1.Text = "Value";
			this.label1.LoadingEnd();
			// 
			// AsStringEditMultiLine
			// 
			this.AsStringEditMultiLine.Location = new System.Drawing.Point(120, 16);
			this.AsStringEditMultiLine.Name = "AsStringEditMultiLine";
			this.AsStringEditMultiLine.PropertyName = "AsString";
			this.AsStringEditMultiLine.Size = new System.Drawing.Size(224, 20);
			this.AsStringEditMultiLine.TabIndex = 1;
			// 
			// ValueStringEditorPlugIn
			// 
			this.Controls.Add(this.label1);
			this.Controls.Add(this.AsStringEditMultiLine);
			this.Name = "ValueStringEditorPlugIn";
			this.Size = new System.Drawing.Size(432, 200);
			this.Title = "Value Editor";
			this.ResumeLayout(false);
		}
		#endregion
	}
}
