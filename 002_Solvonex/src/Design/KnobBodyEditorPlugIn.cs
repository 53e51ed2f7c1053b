/*
 * Builds the Body editor panel: a style drop-down list, edge-width and radius number boxes and a
 * color picker, each given through PropertyName the name of the property it edits;
 * KnobEditorPlugIn adds it as its Body sub-plug-in.
 */
namespace Solvonex.Design
{
    using System.ComponentModel;
    using Solvonex.Design.Plugin.EditorControls;
    using System.Drawing;
    
    [DesignerCategory("Form")]
    [ToolboxItem(false)]
    public sealed class KnobBodyEditorPlugIn : PlugInStandard
    {
        private FocusLabel label2;
        private ComboBox StyleComboBox;
        private FocusLabel label3;
        private FocusLabel label4;
        private NumericUpDown RadiusNumericUpDown;
        private NumericUpDown EdgeWidthNumericUpDown;
        private FocusLabel label9;
        private ColorPicker ColorPicker;
        private System.ComponentModel.Container components = null;

        public KnobBodyEditorPlugIn()
        {
            InitializeComponent();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        
        /// <summary>
        /// Tab order follows the rows rather than creation order (Style 0, Edge Width 1, Radius 2,
        /// Color 3), and each label's FocusControl names the control placed beside it.
        /// </summary>
        private void InitializeComponent()
        {
            this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.StyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.RadiusNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
            this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.EdgeWidthNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
            this.label9 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.ColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            ((System.ComponentModel.ISupportInitialize)(this.RadiusNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.EdgeWidthNumericUpDown)).BeginInit();
            this.SuspendLayout();
            this.label2.LoadingBegin();
            // 
            // label2
            // 
            this.label2.FocusControl = this.StyleComboBox;
            this.label2.Location = new System.Drawing.Point(28, 8);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(28, 18);
            this.label2.Text = "Style";
            this.label2.LoadingEnd();
            // 
            // StyleComboBox
            // 
            this.StyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.StyleComboBox.Location = new System.Drawing.Point(56, 8);
            this.StyleComboBox.Name = "StyleComboBox";
            this.StyleComboBox.PropertyName = "Style";
            this.StyleComboBox.Size = new System.Drawing.Size(144, 21);
            this.StyleComboBox.TabIndex = 0;
            this.label3.LoadingBegin();
            // 
            // label3
            // 
            this.label3.FocusControl = this.RadiusNumericUpDown;
            this.label3.Location = new System.Drawing.Point(82, 71);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(38, 18);
            this.label3.Text = "Radius";
            this.label3.LoadingEnd();
            // 
            // RadiusNumericUpDown
            // 
            this.RadiusNumericUpDown.Location = new System.Drawing.Point(120, 72);
            this.RadiusNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.RadiusNumericUpDown.Name = "RadiusNumericUpDown";
            this.RadiusNumericUpDown.PropertyName = "Radius";
            this.RadiusNumericUpDown.Size = new System.Drawing.Size(48, 20);
            this.RadiusNumericUpDown.TabIndex = 2;
            this.RadiusNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.label4.LoadingBegin();
            // 
            // label4
            // 
            this.label4.FocusControl = this.EdgeWidthNumericUpDown;
            this.label4.Location = new System.Drawing.Point(60, 47);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(60, 18);
            this.label4.Text = "Edge Width";
            this.label4.LoadingEnd();
            // 
            // EdgeWidthNumericUpDown
            // 
            this.EdgeWidthNumericUpDown.Location = new System.Drawing.Point(120, 48);
            this.EdgeWidthNumericUpDown.Name = "EdgeWidthNumericUpDown";
            this.EdgeWidthNumericUpDown.PropertyName = "EdgeWidth";
            this.EdgeWidthNumericUpDown.Size = new System.Drawing.Size(48, 20);
            this.EdgeWidthNumericUpDown.TabIndex = 1;
            this.EdgeWidthNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.label9.LoadingBegin();
            // 
            // label9
            // 
            this.label9.FocusControl = this.ColorPicker;
            this.label9.Location = new System.Drawing.Point(26, 113);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(30, 18);
            this.label9.Text = "Color";
            this.label9.LoadingEnd();
            // 
            // ColorPicker
            // 
            this.ColorPicker.Location = new System.Drawing.Point(56, 112);
            this.ColorPicker.Name = "ColorPicker";
            this.ColorPicker.PropertyName = "Color";
            this.ColorPicker.Size = new System.Drawing.Size(144, 21);
            this.ColorPicker.TabIndex = 3;
            // 
            // KnobBodyEditorPlugIn
            // 
            this.Controls.Add(this.ColorPicker);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.RadiusNumericUpDown);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.EdgeWidthNumericUpDown);
            this.Controls.Add(this.StyleComboBox);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label9);
            this.Location = new System.Drawing.Point(10, 20);
            this.Name = "KnobBodyEditorPlugIn";
            this.Size = new System.Drawing.Size(576, 216);
            this.Title = "Body Editor";
            ((System.ComponentModel.ISupportInitialize)(this.RadiusNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.EdgeWidthNumericUpDown)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
