/*
 * Same layout as the other single-value pages, with the edit box tagged AsDouble: a Value label at
 * the left that names the box as its FocusControl, and the box itself at x 120.
 */
using System.ComponentModel;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor page for a ValueDouble: its number.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class ValueDoubleEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.EditBox AsDoubleEditBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private System.ComponentModel.Container components = null;

		public ValueDoubleEditorPlugIn()
			: base()
		{
			// Creates and places the controls; the fields stay null until this call.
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
			this.AsDoubleEditBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
			this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.LoadingBegin();
			this.label1.FocusControl = this.AsDoubleEditBox;
			this.label1.Location = new System.Drawing.Point(86, 17);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(34, 18);
			this.label1.Text = "Value";
			this.label1.LoadingEnd();
			// 
			// AsDoubleEditBox
			// 
			this.AsDoubleEditBox.LoadingBegin();
			this.AsDoubleEditBox.Location = new System.Drawing.Point(120, 16);
			this.AsDoubleEditBox.Name = "AsDoubleEditBox";
			this.AsDoubleEditBox.PropertyName = "AsDouble";
			this.AsDoubleEditBox.Size = new System.Drawing.Size(136, 20);
			this.AsDoubleEditBox.TabIndex = 1;
			this.AsDoubleEditBox.LoadingEnd();
			// 
			// ValueDoubleEditorPlugIn
			// 
			this.Controls.Add(this.label1);
			this.Controls.Add(this.AsDoubleEditBox);
			this.Name = "ValueDoubleEditorPlugIn";
			this.Size = new System.Drawing.Size(432, 200);
			this.Title = "Value Editor";
			this.ResumeLayout(false);
		}
		#endregion
	}
}
