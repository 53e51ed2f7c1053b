/*
 * Lays out a trimming drop-down and four check boxes, each tagged by PropertyName with one
 * property of the text layout, and adds two alignment sub-pages of one editor type.
 * CreateSubPlugIns adds the sub-pages in a fixed order, and SetSubPlugInsValue then hands each one
 * its alignment from Value by index.
 */
using System.ComponentModel;
using Solvonex.Classes;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor page for a TextLayoutFull: wrapping, clipping, line limit, trailing spaces and trimming;
	/// its horizontal and vertical alignments are sub-pages.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("Form")]
	public class TextLayoutFullEditorPlugin : PlugInStandard
	{
		/// <summary>
		/// DropDownList style lets the user only pick a listed entry, not type one.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.ComboBox TrimmingComboBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.CheckBox NoWrapCheckBox;
		private Solvonex.Design.Plugin.EditorControls.CheckBox NoClipCheckBox;
		private Solvonex.Design.Plugin.EditorControls.CheckBox LineLimitCheckBox;
		private Solvonex.Design.Plugin.EditorControls.CheckBox MeasureTrailingSpacesCheckBox;
		private System.ComponentModel.Container components = null;

		public TextLayoutFullEditorPlugin()
			: base()
		{
			// Fills every control field; until this call they are all null.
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
			this.TrimmingComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
			this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
			this.NoWrapCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.NoClipCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.LineLimitCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.MeasureTrailingSpacesCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.LoadingBegin();
			this.label1.FocusControl = this.TrimmingComboBox;
			this.label1.Location = new System.Drawing.Point(68, 17);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(52, 18);
			this.label1.Text = "Trimming";
			this.label1.LoadingEnd();
			// 
			// TrimmingComboBox
			// 
			this.TrimmingComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.TrimmingComboBox.Location = new System.Drawing.Point(120, 16);
			this.TrimmingComboBox.Name = "TrimmingComboBox";
			this.TrimmingComboBox.PropertyName = "Trimming";
			this.TrimmingComboBox.Size = new System.Drawing.Size(136, 21);
			this.TrimmingComboBox.TabIndex = 1;
			// 
			// NoWrapCheckBox
			// 
			this.NoWrapCheckBox.Location = new System.Drawing.Point(120, 40);
			this.NoWrapCheckBox.Name = "NoWrapCheckBox";
			this.NoWrapCheckBox.PropertyName = "NoWrap";
			this.NoWrapCheckBox.Size = new System.Drawing.Size(200, 24);
			this.NoWrapCheckBox.TabIndex = 2;
			this.NoWrapCheckBox.Text = "No Wrap";
			// 
			// NoClipCheckBox
			// 
			this.NoClipCheckBox.Location = new System.Drawing.Point(120, 64);
			this.NoClipCheckBox.Name = "NoClipCheckBox";
			this.NoClipCheckBox.PropertyName = "NoClip";
			this.NoClipCheckBox.Size = new System.Drawing.Size(200, 24);
			this.NoClipCheckBox.TabIndex = 3;
			this.NoClipCheckBox.Text = "No Clip";
			// 
			// LineLimitCheckBox
			// 
			this.LineLimitCheckBox.Location = new System.Drawing.Point(120, 88);
			this.LineLimitCheckBox.Name = "LineLimitCheckBox";
			this.LineLimitCheckBox.PropertyName = "LineLimit";
			this.LineLimitCheckBox.Size = new System.Drawing.Size(200, 24);
			this.LineLimitCheckBox.TabIndex = 4;
			this.LineLimitCheckBox.Text = "Line Limit";
			// 
			// MeasureTrailingSpacesCheckBox
			// 
			this.MeasureTrailingSpacesCheckBox.Location = new System.Drawing.Point(120, 112);
			this.MeasureTrailingSpacesCheckBox.Name = "MeasureTrailingSpacesCheckBox";
			this.MeasureTrailingSpacesCheckBox.PropertyName = "MeasureTrailingSpaces";
			this.MeasureTrailingSpacesCheckBox.Size = new System.Drawing.Size(200, 24);
			this.MeasureTrailingSpacesCheckBox.TabIndex = 5;
			this.MeasureTrailingSpacesCheckBox.Text = "Measure Trailing Spaces";
			// 
			// TextLayoutFullEditorPlugin
			// 
			this.Controls.Add(this.label1);
			this.Controls.Add(this.TrimmingComboBox);
			this.Controls.Add(this.NoWrapCheckBox);
			this.Controls.Add(this.NoClipCheckBox);
			this.Controls.Add(this.LineLimitCheckBox);
			this.Controls.Add(this.MeasureTrailingSpacesCheckBox);
			this.Name = "TextLayoutFullEditorPlugin";
			this.Size = new System.Drawing.Size(432, 200);
			this.Title = "Text Layout Editor";
			this.ResumeLayout(false);
		}
		#endregion

		public override void CreateSubPlugIns()
		{
			// The order of these calls fixes the sub page indexes read in SetSubPlugInsValue.
			AddSubPlugIn(new TextAlignmentLayoutEditorPlugIn(), "Horizontal Alignment", false);
			// Same page type as the first one; only its place in SubPlugIns and its title set it
			// apart.
			AddSubPlugIn(new TextAlignmentLayoutEditorPlugIn(), "Vertical Alignment", false);
		}

		public override void SetSubPlugInsValue()
		{
			// A null Value passes the cast but fails here with a NullReferenceException, and a
			// Value of any type other than TextLayoutFull throws on the cast.
			SubPlugIns[0].Value = ((TextLayoutFull)Value).AlignmentHorizontal;
			SubPlugIns[1].Value = ((TextLayoutFull)Value).AlignmentVertical;
		}
	}
}
