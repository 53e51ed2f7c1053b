/*
 * Builds a page holding one edit box tagged with the AsDateTime property and a Value label that
 * names the box as its FocusControl; the constructor lays it out and Dispose releases the
 * components container if one exists.
 */
using System.ComponentModel;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor page for a ValueDateTime: its date and time.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class ValueDateTimeEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.EditBox AsDateTimeEditBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private System.ComponentModel.Container components = null;

		public ValueDateTimeEditorPlugIn()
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
					// Runs only on an explicit Dispose, not from a finalizer.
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
			this.AsDateTimeEditBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
			this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.LoadingBegin();
			this.label1.FocusControl = this.AsDateTimeEditBox;
			this.label1.Location = new System.Drawing.Point(86, 17);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(34, 18);
			this.label1.Text = "Value";
			this.label1.LoadingEnd();
			// 
			// AsDateTimeEditBox
			// 
			this.AsDateTimeEditBox.LoadingBegin();
			this.AsDateTimeEditBox.Location = new System.Drawing.Point(120, 16);
			this.AsDateTimeEditBox.Name = "AsDateTimeEditBox";
			this.AsDateTimeEditBox.PropertyName = "AsDateTime";
			this.AsDateTimeEditBox.Size = new System.Drawing.Size(136, 20);
			this.AsDateTimeEditBox.TabIndex = 1;
			this.AsDateTimeEditBox.LoadingEnd();
			// 
			// ValueDateTimeEditorPlugIn
			// 
			this.Controls.Add(this.label1);
			this.Controls.Add(this.AsDateTimeEditBox);
			this.Name = "ValueDateTimeEditorPlugIn";
			this.Size = new System.Drawing.Size(432, 200);
			this.Title = "Value Editor";
			this.ResumeLayout(false);
		}
		#endregion
	}
}
