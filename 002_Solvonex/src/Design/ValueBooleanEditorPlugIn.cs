using System.ComponentModel;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor page for a ValueBoolean: its state.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class ValueBooleanEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.CheckBox AsBooleanCheckBox;
		private System.ComponentModel.Container components = null;

		public ValueBooleanEditorPlugIn()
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
			this.AsBooleanCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.SuspendLayout();
			// 
			// AsBooleanCheckBox
			// 
			this.AsBooleanCheckBox.Location = new System.Drawing.Point(120, 16);
			this.AsBooleanCheckBox.Name = "AsBooleanCheckBox";
			this.AsBooleanCheckBox.PropertyName = "AsBoolean";
			this.AsBooleanCheckBox.Size = new System.Drawing.Size(200, 24);
			this.AsBooleanCheckBox.TabIndex = 0;
			this.AsBooleanCheckBox.Text = "Value";
			// 
			// ValueBooleanEditorPlugIn
			// 
			this.Controls.Add(this.AsBooleanCheckBox);
			this.Name = "ValueBooleanEditorPlugIn";
			this.Size = new System.Drawing.Size(432, 200);
			this.Title = "Value Editor";
			this.ResumeLayout(false);
		}
		#endregion
	}
}
