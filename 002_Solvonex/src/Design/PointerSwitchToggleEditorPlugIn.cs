/*
 * Lays out a designer panel with one Height numeric box capped at 1000 and its FocusLabel, then
 * attaches a bevel editor as a sub-plug-in. CreateSubPlugIns registers that editor and
 * SetSubPlugInsValue hands it the Bevel of the edited PointerSwitchToggle.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using Solvonex.Classes;
using Solvonex.Design.Plugin;


namespace Solvonex.Design
{
	/// <summary>
	/// Editor plug-in for toggle switch pointers.
	/// </summary>
	[System.ComponentModel.DesignerCategory("Form")]
	[System.ComponentModel.ToolboxItem(false)]
	public class PointerSwitchToggleEditorPlugIn : PlugInStandard
	{
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.NumericUpDown HeightNumericUpDown;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		
		public PointerSwitchToggleEditorPlugIn()
		{
			//
			// Required for Windows Form Designer support
			//

			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			HeightNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
			((System.ComponentModel.ISupportInitialize)(this.HeightNumericUpDown)).BeginInit();
			this.SuspendLayout();
			label1.LoadingBegin();
			// 
			// label1
			// 
			label1.FocusControl = HeightNumericUpDown;
			label1.Location = new System.Drawing.Point(69, 31);
			label1.Name = "label1";
			label1.Size = new System.Drawing.Size(35, 18);
			label1.Text = "Height";
			label1.LoadingEnd();
			// 
			// HeightNumericUpDown
			// 
			HeightNumericUpDown.Location = new System.Drawing.Point(104, 32);
			HeightNumericUpDown.Maximum = new decimal(new int[] { 1000,0,0,0});
			HeightNumericUpDown.Name = "HeightNumericUpDown";
			HeightNumericUpDown.PropertyName = "Height";
			HeightNumericUpDown.Size = new System.Drawing.Size(56, 20);
			HeightNumericUpDown.TabIndex = 0;
			HeightNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// PointerSwitchToggleEditorPlugIn
			// 
			this.Controls.Add(label1);
			this.Controls.Add(HeightNumericUpDown);
			this.Name = "PointerSwitchToggleEditorPlugIn";
			this.Size = new System.Drawing.Size(384,104);
			this.Title = "Pointer Editor";
			((System.ComponentModel.ISupportInitialize)(this.HeightNumericUpDown)).EndInit();
			this.ResumeLayout(false);
		}

		public override void CreateSubPlugIns()
		{
			// Being the only sub-plug-in added, it lands at index 0, which SetSubPlugInsValue
			// reads.
			base.AddSubPlugIn(new Solvonex.Design.BevelEditorPlugIn(), "Bevel", false);
		}

		public override void SetSubPlugInsValue()
		{
			// If Value is not a PointerSwitchToggle the as cast yields null and reading Bevel
			// throws.
			base.SubPlugIns[0].Value = (base.Value as Solvonex.Classes.PointerSwitchToggle).Bevel;
		}

	}
}
