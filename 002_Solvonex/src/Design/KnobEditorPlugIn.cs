/*
 * Builds the top-level knob editor, which edits the knob's value, colors, font, rotation and
 * auto-size and hosts seven sub-plug-ins for its parts. CreateSubPlugIns adds them in a fixed
 * order, and SetSubPlugInsValue fills each slot by index with the matching member of the edited
 * Knob, so the two methods must stay in step.
 */
namespace Solvonex.Design
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using Solvonex.Design.Plugin.EditorControls;
    
    [DesignerCategory("Form")]
    [ToolboxItem(false)]
    public class KnobEditorPlugIn : PlugInStandard
    {
        private CheckBox AutoSizeCheckBox;
        private FocusLabel label6;
        private ComboBox RotationComboBox;
        private FocusLabel label1;
        private FocusLabel label2;
        private FontButton FontButton;
        private ColorPicker BackColorPicker;
        private ColorPicker ForeColorPicker;
        private EditBox NameTextBox;
        private FocusLabel focusLabel1;
        private System.ComponentModel.Container components = null;

        public KnobEditorPlugIn()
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
        /// NameTextBox is labelled and bound as Value and takes tab index 13, after the other
        /// fields, which use 0 to 4.
        /// </summary>
        private void InitializeComponent()
        {
            this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
            this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
            this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.SuspendLayout();
            // 
            // FontButton
            // 
            this.FontButton.Location = new System.Drawing.Point(224, 104);
            this.FontButton.Name = "FontButton";
            this.FontButton.PropertyName = "Font";
            this.FontButton.TabIndex = 3;
            // 
            // AutoSizeCheckBox
            // 
            this.AutoSizeCheckBox.Location = new System.Drawing.Point(224, 160);
            this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
            this.AutoSizeCheckBox.PropertyName = "AutoSize";
            this.AutoSizeCheckBox.TabIndex = 0;
            this.AutoSizeCheckBox.Text = "Auto Size";
            this.label6.LoadingBegin();
            // 
            // label6
            // 
            this.label6.FocusControl = this.RotationComboBox;
            this.label6.Location = new System.Drawing.Point(27, 160);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(45, 18);
            this.label6.Text = "Rotation";
            this.label6.LoadingEnd();
            // 
            // RotationComboBox
            // 
            this.RotationComboBox.Location = new System.Drawing.Point(72, 160);
            this.RotationComboBox.Name = "RotationComboBox";
            this.RotationComboBox.PropertyName = "Rotation";
            this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
            this.RotationComboBox.TabIndex = 4;
            // 
            // BackColorPicker
            // 
            this.BackColorPicker.Location = new System.Drawing.Point(72, 128);
            this.BackColorPicker.Name = "BackColorPicker";
            this.BackColorPicker.PropertyName = "BackColor";
            this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
            this.BackColorPicker.TabIndex = 2;
            this.label1.LoadingBegin();
            // 
            // label1
            // 
            this.label1.FocusControl = this.BackColorPicker;
            this.label1.Location = new System.Drawing.Point(15, 129);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(57, 18);
            this.label1.Text = "Back Color";
            this.label1.LoadingEnd();
            // 
            // ForeColorPicker
            // 
            this.ForeColorPicker.Location = new System.Drawing.Point(72, 104);
            this.ForeColorPicker.Name = "ForeColorPicker";
            this.ForeColorPicker.PropertyName = "ForeColor";
            this.ForeColorPicker.Size = new System.Drawing.Size(136, 21);
            this.ForeColorPicker.TabIndex = 1;
            this.label2.LoadingBegin();
            // 
            // label2
            // 
            this.label2.FocusControl = this.ForeColorPicker;
            this.label2.Location = new System.Drawing.Point(15, 104);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(57, 21);
            this.label2.Text = "Fore Color";
            this.label2.LoadingEnd();
            this.NameTextBox.LoadingBegin();
            // 
            // NameTextBox
            // 
            this.NameTextBox.Location = new System.Drawing.Point(72, 40);
            this.NameTextBox.Name = "NameTextBox";
            this.NameTextBox.PropertyName = "Value";
            this.NameTextBox.Size = new System.Drawing.Size(136, 20);
            this.NameTextBox.TabIndex = 13;
            this.NameTextBox.LoadingEnd();
            this.focusLabel1.LoadingBegin();
            // 
            // focusLabel1
            // 
            this.focusLabel1.FocusControl = this.NameTextBox;
            this.focusLabel1.Location = new System.Drawing.Point(38, 42);
            this.focusLabel1.Name = "focusLabel1";
            this.focusLabel1.Size = new System.Drawing.Size(34, 14);
            this.focusLabel1.Text = "Value";
            this.focusLabel1.LoadingEnd();
            // 
            // KnobEditorPlugIn
            // 
            this.Controls.Add(this.NameTextBox);
            this.Controls.Add(this.focusLabel1);
            this.Controls.Add(this.ForeColorPicker);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.BackColorPicker);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.RotationComboBox);
            this.Controls.Add(this.AutoSizeCheckBox);
            this.Controls.Add(this.FontButton);
            this.Controls.Add(this.label6);
            this.Name = "KnobEditorPlugIn";
            this.Size = new System.Drawing.Size(432, 200);
            this.Title = "Knob Editor";
            this.ResumeLayout(false);

        }
        
        /// <summary>
        /// Each call's position becomes its index in SubPlugIns: Value is 0 and Border is 6, so any
        /// insertion or reordering here must be matched in SetSubPlugInsValue, or a part goes to
        /// the wrong editor.
        /// </summary>
        public override void CreateSubPlugIns()
        {
            this.AddSubPlugIn(new ValueDoubleEditorPlugIn(), "Value", false);
            this.AddSubPlugIn(new PointerKnobEditorPlugIn(), "Pointer", false);
            this.AddSubPlugIn(new ScaleDisplayAngularEditorPlugIn(), "Scale Display", false);
            this.AddSubPlugIn(new ScaleRangeAngularEditorPlugIn(), "Scale Range", false);
            this.AddSubPlugIn(new KnobBodyEditorPlugIn(), "Body", false);
            this.AddSubPlugIn(new UIControlKnobEditorPlugIn(), "UI Control", false);
            this.AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
        }

        /// <summary>
        /// This needs CreateSubPlugIns to have run first, so that indexes 0 to 6 exist, and needs
        /// Value to hold a Knob; for any other type, 'as' yields null and the member read throws
        /// NullReferenceException.
        /// </summary>
        public override void SetSubPlugInsValue()
        {
            this.SubPlugIns[0].Value = (this.Value as Solvonex.Instrumentation.Standard.Knob).Value;
            this.SubPlugIns[1].Value = (this.Value as Solvonex.Instrumentation.Standard.Knob).Pointer;
            this.SubPlugIns[2].Value = (this.Value as Solvonex.Instrumentation.Standard.Knob).ScaleDisplay;
            this.SubPlugIns[3].Value = (this.Value as Solvonex.Instrumentation.Standard.Knob).ScaleRange;
            this.SubPlugIns[4].Value = (this.Value as Solvonex.Instrumentation.Standard.Knob).Body;
            this.SubPlugIns[5].Value = (this.Value as Solvonex.Instrumentation.Standard.Knob).UIControl;
            this.SubPlugIns[6].Value = (this.Value as Solvonex.Instrumentation.Standard.Knob).Border;
        }
    }
}
