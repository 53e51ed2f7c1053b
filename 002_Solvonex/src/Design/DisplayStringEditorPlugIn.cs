/*
 * Provides a design-time editor panel for a DisplayString value. InitializeComponent lays out
 * labelled controls, and each control's PropertyName binds it to Value, ForeColor, BackColor,
 * Font, Rotation or AutoSize. CreateSubPlugIns adds three child editors, and SetSubPlugInsValue
 * loads them from the same object. SetSubPlugInsValue reaches each child editor by its index, so
 * indices 0 to 2 follow the order of the AddSubPlugIn calls, and reordering one means reordering
 * the other.
 */
namespace Solvonex.Design
{
    using System;
    using Solvonex.Instrumentation.Standard;
    using Solvonex.Design.Plugin.EditorControls;
    using System.ComponentModel;
    using System.Windows.Forms;
    using System.Drawing;

    
    [ToolboxItem(false)]
    [DesignerCategory("Form")]
    public class DisplayStringEditorPlugIn : PlugInStandard
    {
        private FocusLabel label6;
        private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
        private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
        private FocusLabel label1;
        private FocusLabel label4;
        private FontButton FontButton;
        private ColorPicker BackColorPicker;
        private ColorPicker ForeColorPicker;
        private FocusLabel focusLabel1;
        private EditMultiLine ValueEditMultiLine;
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// Constructor
        /// </summary>
        public DisplayStringEditorPlugIn() : base()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Dispose of plugin
        /// </summary>
        /// <param name="disposing">If true then we are disposing, else we are not</param>
        protected override void Dispose(bool disposing)
        {
            // The container's components are released only on an explicit dispose, not from a
            // finalizer, while the base call runs in both cases.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
            this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.ValueEditMultiLine = new Solvonex.Design.Plugin.EditorControls.EditMultiLine();
            this.SuspendLayout();
            // 
            // label6
            // 
            this.label6.LoadingBegin();
            this.label6.FocusControl = this.RotationComboBox;
            this.label6.Location = new System.Drawing.Point(27, 160);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(45, 18);
            this.label6.Text = "Rotation";
            this.label6.LoadingEnd();
            // 
            // RotationComboBox
            // 
            this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.RotationComboBox.Location = new System.Drawing.Point(72, 160);
            this.RotationComboBox.Name = "RotationComboBox";
            this.RotationComboBox.PropertyName = "Rotation";
            this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
            this.RotationComboBox.TabIndex = 4;
            // 
            // AutoSizeCheckBox
            // 
            this.AutoSizeCheckBox.Location = new System.Drawing.Point(224, 160);
            this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
            this.AutoSizeCheckBox.PropertyName = "AutoSize";
            this.AutoSizeCheckBox.Size = new System.Drawing.Size(80, 24);
            this.AutoSizeCheckBox.TabIndex = 0;
            this.AutoSizeCheckBox.Text = "Auto Size";
            // 
            // label1
            // 
            this.label1.LoadingBegin();
            this.label1.FocusControl = this.BackColorPicker;
            this.label1.Location = new System.Drawing.Point(13, 128);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(59, 21);
            this.label1.Text = "Back Color";
            this.label1.LoadingEnd();
            // 
            // label4
            // 
            this.label4.LoadingBegin();
            this.label4.FocusControl = this.ForeColorPicker;
            this.label4.Location = new System.Drawing.Point(15, 104);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(57, 21);
            this.label4.Text = "Fore Color";
            this.label4.LoadingEnd();
            // 
            // FontButton
            // 
            this.FontButton.Location = new System.Drawing.Point(224, 104);
            this.FontButton.Name = "FontButton";
            this.FontButton.PropertyName = "Font";
            this.FontButton.TabIndex = 3;
            // 
            // BackColorPicker
            // 
            this.BackColorPicker.Location = new System.Drawing.Point(72, 128);
            this.BackColorPicker.Name = "BackColorPicker";
            this.BackColorPicker.PropertyName = "BackColor";
            this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
            this.BackColorPicker.TabIndex = 2;
            // 
            // ForeColorPicker
            // 
            this.ForeColorPicker.PropertyName = "ForeColor";
            this.ForeColorPicker.Location = new System.Drawing.Point(72, 104);
            this.ForeColorPicker.Name = "ForeColorPicker";
            this.ForeColorPicker.Size = new System.Drawing.Size(136, 21);
            this.ForeColorPicker.TabIndex = 1;
            // 
            // focusLabel1
            // 
            this.focusLabel1.LoadingBegin();
            this.focusLabel1.FocusControl = this.ValueEditMultiLine;
            this.focusLabel1.Location = new System.Drawing.Point(38, 43);
            this.focusLabel1.Name = "focusLabel1";
            this.focusLabel1.Size = new System.Drawing.Size(34, 14);
            this.focusLabel1.Text = "Value";
            this.focusLabel1.LoadingEnd();
            // 
            // ValueEditMultiLine
            // 
            this.ValueEditMultiLine.Location = new System.Drawing.Point(72, 40);
            this.ValueEditMultiLine.Name = "ValueEditMultiLine";
            this.ValueEditMultiLine.PropertyName = "Value";
            this.ValueEditMultiLine.Size = new System.Drawing.Size(224, 20);
            this.ValueEditMultiLine.TabIndex = 18;
            // 
            // DisplayStringEditorPlugIn
            // 
            this.Controls.Add(this.ValueEditMultiLine);
            this.Controls.Add(this.focusLabel1);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.BackColorPicker);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.ForeColorPicker);
            this.Controls.Add(this.AutoSizeCheckBox);
            this.Controls.Add(this.FontButton);
            this.Controls.Add(this.RotationComboBox);
            this.Controls.Add(this.label6);
            this.Name = "DisplayStringEditorPlugIn";
            this.Size = new System.Drawing.Size(432, 192);
            this.Title = "Display String Editor";
            this.ResumeLayout(false);
        }
        #endregion

        public override void CreateSubPlugIns()
        {
            AddSubPlugIn(new ValueStringEditorPlugIn(), "Value", false);
            AddSubPlugIn(new TextLayoutFullEditorPlugin(), "Text Layout", false);
            AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
        }

        public override void SetSubPlugInsValue()
        {

            // Value must hold a DisplayString here, because the as cast yields null for any other
            // type and the member access then throws.
            SubPlugIns[0].Value = (Value as DisplayString).Value;
            SubPlugIns[1].Value = (Value as DisplayString).TextLayout;
            SubPlugIns[2].Value = (Value as DisplayString).Border;
        }
    }
}
