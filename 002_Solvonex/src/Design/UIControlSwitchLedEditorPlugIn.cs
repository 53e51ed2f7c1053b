/*
 * Lays out a designer editor page titled "UI Control Editor" that holds three check boxes, each
 * tagged with a PropertyName string; the constructor builds the page through InitializeComponent.
 */
using Solvonex.Design.Plugin.EditorControls;
using System.ComponentModel;
using System.Windows.Forms;
using CheckBox = Solvonex.Design.Plugin.EditorControls.CheckBox;

namespace Solvonex.Design
{
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class UIControlSwitchLedEditorPlugIn : PlugInStandard
	{
		// Fields
		private CheckBox KeyboardEnabledCheckBox;
		private CheckBox MouseWheelEnabledCheckBox;
		private CheckBox FocusRectangleShowCheckBox;
		private System.ComponentModel.Container components = null;

		// Methods
		public UIControlSwitchLedEditorPlugIn()
		{
			this.InitializeComponent();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && (this.components != null))
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Layout stays suspended while the boxes are placed at y 16, 40 and 64, so each sits
		/// exactly one 24-pixel box height below the last.
		/// </summary>
		private void InitializeComponent()
		{
			this.KeyboardEnabledCheckBox = new CheckBox();
			this.MouseWheelEnabledCheckBox = new CheckBox();
			this.FocusRectangleShowCheckBox = new CheckBox();
			base.SuspendLayout();
			this.KeyboardEnabledCheckBox.Location = new System.Drawing.Point(40, 16);
			this.KeyboardEnabledCheckBox.Name = "KeyboardEnabledCheckBox";
			this.KeyboardEnabledCheckBox.PropertyName = "KeyboardEnabled";
			this.KeyboardEnabledCheckBox.Size = new System.Drawing.Size(120, 24);
			this.KeyboardEnabledCheckBox.TabIndex = 0;
			this.KeyboardEnabledCheckBox.Text = "Keyboard Enabled";
			this.MouseWheelEnabledCheckBox.Location = new System.Drawing.Point(40, 40);
			this.MouseWheelEnabledCheckBox.Name = "MouseWheelEnabledCheckBox";
			this.MouseWheelEnabledCheckBox.PropertyName = "MouseWheelEnabled";
			this.MouseWheelEnabledCheckBox.Size = new System.Drawing.Size(144, 24);
			this.MouseWheelEnabledCheckBox.TabIndex = 1;
			this.MouseWheelEnabledCheckBox.Text = "Mouse Wheel Enabled";
			this.FocusRectangleShowCheckBox.Location = new System.Drawing.Point(40, 64);
			this.FocusRectangleShowCheckBox.Name = "FocusRectangleShowCheckBox";
			this.FocusRectangleShowCheckBox.PropertyName = "FocusRectangleShow";
			this.FocusRectangleShowCheckBox.Size = new System.Drawing.Size(144, 24);
			this.FocusRectangleShowCheckBox.TabIndex = 2;
			this.FocusRectangleShowCheckBox.Text = "Focus Rectangle Show";
			base.Controls.Add(this.FocusRectangleShowCheckBox);
			base.Controls.Add(this.MouseWheelEnabledCheckBox);
			base.Controls.Add(this.KeyboardEnabledCheckBox);
			base.Name = "UIControlSwitchLedEditorPlugIn";
			base.Size = new System.Drawing.Size(344, 144);
			base.Title = "UI Control Editor";
			base.ResumeLayout(false);
		}
	}
}
