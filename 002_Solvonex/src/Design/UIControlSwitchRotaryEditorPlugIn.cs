/*
 * Lays out a designer editor page on a 472 by 200 surface, with a list-only combo for
 * MouseControlStyle, a FocusLabel aimed at that combo, and three check boxes.
 */
using Solvonex.Design.Plugin.EditorControls;
using System.ComponentModel;
using System.Windows.Forms;
using CheckBox = Solvonex.Design.Plugin.EditorControls.CheckBox;
using ComboBox = Solvonex.Design.Plugin.EditorControls.ComboBox;

namespace Solvonex.Design
{
	[DesignerCategory("Form")]
	[ToolboxItem(false)]
	public class UIControlSwitchRotaryEditorPlugIn : PlugInStandard
	{
		// Fields
		private CheckBox KeyboardEnabledCheckBox;
		private FocusLabel label2;
		private ComboBox MouseControlStyleComboBox;
		private CheckBox MouseWheelEnabledCheckBox;
		private CheckBox FocusRectangleShowCheckBox;
		private System.ComponentModel.Container components = null;

		// Methods
		public UIControlSwitchRotaryEditorPlugIn()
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
		/// The label runs from x 66 to 168 (66 + 102), where the combo and boxes begin. The boxes
		/// step down 24 pixels at a time from y 72.
		/// </summary>
		private void InitializeComponent()
		{
			this.KeyboardEnabledCheckBox = new CheckBox();
			this.MouseControlStyleComboBox = new ComboBox();
			this.label2 = new FocusLabel();
			this.MouseWheelEnabledCheckBox = new CheckBox();
			this.FocusRectangleShowCheckBox = new CheckBox();
			base.SuspendLayout();
			this.KeyboardEnabledCheckBox.Location = new System.Drawing.Point(168, 72);
			this.KeyboardEnabledCheckBox.Name = "KeyboardEnabledCheckBox";
			this.KeyboardEnabledCheckBox.PropertyName = "KeyboardEnabled";
			this.KeyboardEnabledCheckBox.Size = new System.Drawing.Size(120, 24);
			this.KeyboardEnabledCheckBox.TabIndex = 1;
			this.KeyboardEnabledCheckBox.Text = "Keyboard Enabled";
			this.MouseControlStyleComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this.MouseControlStyleComboBox.Location = new System.Drawing.Point(168, 32);
			this.MouseControlStyleComboBox.MaxDropDownItems = 20;
			this.MouseControlStyleComboBox.Name = "MouseControlStyleComboBox";
			this.MouseControlStyleComboBox.PropertyName = "MouseControlStyle";
			this.MouseControlStyleComboBox.Size = new System.Drawing.Size(144, 21);
			this.MouseControlStyleComboBox.TabIndex = 0;
			this.label2.LoadingBegin();
			this.label2.FocusControl = this.MouseControlStyleComboBox;
			this.label2.Location = new System.Drawing.Point(66, 32);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(102, 18);
			this.label2.Text = "Mouse Control Style";
			this.label2.LoadingEnd();
			this.MouseWheelEnabledCheckBox.Location = new System.Drawing.Point(168, 96);
			this.MouseWheelEnabledCheckBox.Name = "MouseWheelEnabledCheckBox";
			this.MouseWheelEnabledCheckBox.PropertyName = "MouseWheelEnabled";
			this.MouseWheelEnabledCheckBox.Size = new System.Drawing.Size(144, 24);
			this.MouseWheelEnabledCheckBox.TabIndex = 2;
			this.MouseWheelEnabledCheckBox.Text = "Mouse Wheel Enabled";
			this.FocusRectangleShowCheckBox.Location = new System.Drawing.Point(168, 120);
			this.FocusRectangleShowCheckBox.Name = "FocusRectangleShowCheckBox";
			this.FocusRectangleShowCheckBox.PropertyName = "FocusRectangleShow";
			this.FocusRectangleShowCheckBox.Size = new System.Drawing.Size(144, 24);
			this.FocusRectangleShowCheckBox.TabIndex = 3;
			this.FocusRectangleShowCheckBox.Text = "Focus Rectangle Show";
			base.Controls.Add(this.FocusRectangleShowCheckBox);
			base.Controls.Add(this.MouseWheelEnabledCheckBox);
			base.Controls.Add(this.label2);
			base.Controls.Add(this.MouseControlStyleComboBox);
			base.Controls.Add(this.KeyboardEnabledCheckBox);
			base.Name = "UIControlSwitchRotaryEditorPlugIn";
			base.Size = new System.Drawing.Size(472, 200);
			base.Title = "UI Control Editor";
			base.ResumeLayout(false);
		}
	}
}
