/*
 * Lays out a designer panel for a seven-segment clock. Its check boxes, combo boxes, numeric box
 * and color picker each carry a PropertyName naming a clock property, such as HourStyle,
 * DigitSpacing, ShowSeconds, Rotation or BackColor. CreateSubPlugIns adds four child editors.
 * SetSubPlugInsValue then hands each child the matching member of the edited SevenSegmentClock.
 * ToolboxItem(false) keeps the panel out of the designer toolbox.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using Solvonex.Instrumentation.Standard;

namespace Solvonex.Design
{
    //-------------------------------------------------------------------------------------------
    [System.ComponentModel.ToolboxItem(false)]
    [System.ComponentModel.DesignerCategory("Form")]
    public class SevenSegmentClockEditorPlugIn : PlugInStandard
    {
        Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
        Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
        Solvonex.Design.Plugin.EditorControls.ComboBox HourStyleComboBox;
        private System.Windows.Forms.GroupBox groupBox3;
        Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
        private System.Windows.Forms.GroupBox groupBox4;
        Solvonex.Design.Plugin.EditorControls.NumericUpDown DigitSpacingNumericUpDown;
        Solvonex.Design.Plugin.EditorControls.CheckBox ShowMinutesCheckBox;
        Solvonex.Design.Plugin.EditorControls.CheckBox ShowSecondsCheckBox;
        Solvonex.Design.Plugin.EditorControls.CheckBox ShowMillisecondsCheckBox;
        Solvonex.Design.Plugin.EditorControls.CheckBox ShowHoursCheckBox;
        Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
        Solvonex.Design.Plugin.EditorControls.FocusLabel label3;
        Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
        Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// All controls are built here, after the base constructor has run.
        /// </summary>
        public SevenSegmentClockEditorPlugIn() : base()
        {
            InitializeComponent();
        }
        
        /// <summary>
        /// Only managed components are released when disposing is true; the base class still runs
        /// on finalizer calls.
        /// </summary>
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
        /// Layout is suspended on the panel and both group boxes while controls are configured,
        /// then resumed at the end. BeginInit/EndInit bracket the numeric box's setup. The TabIndex
        /// values give a tab order of Auto Size, Hour Style, the Digit group, Back Color, the Show
        /// group, then Rotation.
        /// </summary>
        private void InitializeComponent()
        {
            this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.HourStyleComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.DigitSpacingNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
            this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.ShowMinutesCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.ShowSecondsCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.ShowMillisecondsCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.ShowHoursCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.groupBox3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DigitSpacingNumericUpDown)).BeginInit();
            this.groupBox4.SuspendLayout();
            this.SuspendLayout();
            // 
            // AutoSizeCheckBox
            // 
            this.AutoSizeCheckBox.Location = new System.Drawing.Point(232, 224);
            this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
            this.AutoSizeCheckBox.PropertyName = "AutoSize";
            this.AutoSizeCheckBox.TabIndex = 0;
            this.AutoSizeCheckBox.Text = "Auto Size";
            // 
            // label6
            // 
            this.label6.LoadingBegin();
            this.label6.FocusControl = this.HourStyleComboBox;
            this.label6.Location = new System.Drawing.Point(25, 24);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(55, 18);
            this.label6.Text = "Hour Style";
            this.label6.LoadingEnd();
            // 
            // HourStyleComboBox
            // 
            this.HourStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.HourStyleComboBox.Location = new System.Drawing.Point(80, 24);
            this.HourStyleComboBox.Name = "HourStyleComboBox";
            this.HourStyleComboBox.PropertyName = "HourStyle";
            this.HourStyleComboBox.Size = new System.Drawing.Size(121, 21);
            this.HourStyleComboBox.TabIndex = 1;
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.DigitSpacingNumericUpDown);
            this.groupBox3.Controls.Add(this.label2);
            this.groupBox3.Location = new System.Drawing.Point(80, 72);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(120, 56);
            this.groupBox3.TabIndex = 2;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Digit";
            // 
            // DigitSpacingNumericUpDown
            // 
            this.DigitSpacingNumericUpDown.Location = new System.Drawing.Point(64, 24);
            this.DigitSpacingNumericUpDown.Name = "DigitSpacingNumericUpDown";
            this.DigitSpacingNumericUpDown.PropertyName = "DigitSpacing";
            this.DigitSpacingNumericUpDown.Size = new System.Drawing.Size(48, 20);
            this.DigitSpacingNumericUpDown.TabIndex = 0;
            this.DigitSpacingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // label2
            // 
            this.label2.LoadingBegin();
            this.label2.FocusControl = this.DigitSpacingNumericUpDown;
            this.label2.Location = new System.Drawing.Point(21, 23);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(43, 18);
            this.label2.Text = "Spacing";
            this.label2.LoadingEnd();
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.ShowMinutesCheckBox);
            this.groupBox4.Controls.Add(this.ShowSecondsCheckBox);
            this.groupBox4.Controls.Add(this.ShowMillisecondsCheckBox);
            this.groupBox4.Controls.Add(this.ShowHoursCheckBox);
            this.groupBox4.Location = new System.Drawing.Point(232, 16);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(112, 128);
            this.groupBox4.TabIndex = 4;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "Show";
            // 
            // ShowSecondsCheckBox
            // 
            this.ShowSecondsCheckBox.Location = new System.Drawing.Point(16, 72);
            this.ShowSecondsCheckBox.Name = "ShowSecondsCheckBox";
            this.ShowSecondsCheckBox.PropertyName = "ShowSeconds";
            this.ShowSecondsCheckBox.Size = new System.Drawing.Size(72, 24);
            this.ShowSecondsCheckBox.TabIndex = 2;
            this.ShowSecondsCheckBox.Text = "Seconds";
            // 
            // ShowMillisecondsCheckBox
            // 
            this.ShowMillisecondsCheckBox.Location = new System.Drawing.Point(16, 96);
            this.ShowMillisecondsCheckBox.Name = "ShowMillisecondsCheckBox";
            this.ShowMillisecondsCheckBox.PropertyName = "ShowMilliseconds";
            this.ShowMillisecondsCheckBox.Size = new System.Drawing.Size(88, 24);
            this.ShowMillisecondsCheckBox.TabIndex = 3;
            this.ShowMillisecondsCheckBox.Text = "Milliseconds";
            // 
            // ShowHoursCheckBox
            // 
            this.ShowHoursCheckBox.Location = new System.Drawing.Point(16, 24);
            this.ShowHoursCheckBox.Name = "ShowHoursCheckBox";
            this.ShowHoursCheckBox.PropertyName = "ShowHours";
            this.ShowHoursCheckBox.Size = new System.Drawing.Size(60, 24);
            this.ShowHoursCheckBox.TabIndex = 0;
            this.ShowHoursCheckBox.Text = "Hours";
            // 
            // ShowMinutesCheckBox
            // 
            this.ShowMinutesCheckBox.Location = new System.Drawing.Point(16, 48);
            this.ShowMinutesCheckBox.Name = "ShowMinutesCheckBox";
            this.ShowMinutesCheckBox.PropertyName = "ShowMinutes";
            this.ShowMinutesCheckBox.Size = new System.Drawing.Size(64, 24);
            this.ShowMinutesCheckBox.TabIndex = 1;
            this.ShowMinutesCheckBox.Text = "Minutes";
            // 
            // RotationComboBox
            // 
            this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.RotationComboBox.Location = new System.Drawing.Point(80, 224);
            this.RotationComboBox.Name = "RotationComboBox";
            this.RotationComboBox.PropertyName = "Rotation";
            this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
            this.RotationComboBox.TabIndex = 5;
            // 
            // label3
            // 
            this.label3.LoadingBegin();
            this.label3.FocusControl = this.RotationComboBox;
            this.label3.Location = new System.Drawing.Point(35, 224);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(45, 18);
            this.label3.Text = "Rotation";
            this.label3.LoadingEnd();
            // 
            // label1
            // 
            this.label1.LoadingBegin();
            this.label1.FocusControl = this.BackColorPicker;
            this.label1.Location = new System.Drawing.Point(23, 193);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(57, 18);
            this.label1.Text = "Back Color";
            this.label1.LoadingEnd();
            // 
            // BackColorPicker
            // 
            this.BackColorPicker.Location = new System.Drawing.Point(80, 192);
            this.BackColorPicker.Name = "BackColorPicker";
            this.BackColorPicker.PropertyName = "BackColor";
            this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
            this.BackColorPicker.TabIndex = 3;
            // 
            // SevenSegmentClockEditorPlugIn
            // 
            this.Controls.Add(this.BackColorPicker);
            this.Controls.Add(this.RotationComboBox);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.HourStyleComboBox);
            this.Controls.Add(this.AutoSizeCheckBox);
            this.Controls.Add(this.label1);
            this.Name = "SevenSegmentClockEditorPlugIn";
            this.Size = new System.Drawing.Size(464, 288);
            this.Title = "Seven-Segment Clock Editor";
            this.groupBox3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.DigitSpacingNumericUpDown)).EndInit();
            this.groupBox4.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// Builds the Value, Segment, Outline and Border sub-editors shown under this panel.
        /// </summary>
        public override void CreateSubPlugIns()
        {
            // SetSubPlugInsValue reads SubPlugIns by position, so reordering these calls needs the
            // same change to its indices.
            AddSubPlugIn(new ValueDateTimeEditorPlugIn(), "Value", false);
            AddSubPlugIn(new Segment7EditorPlugIn(), "Segment", false);
            AddSubPlugIn(new OutlineEditorPlugIn(), "Outline", false);
            AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
        }

        /// <summary>
        /// Index 0 gets Value, 1 Segment, 2 Outline and 3 Border, matching the order of the
        /// AddSubPlugIn calls.
        /// </summary>
        public override void SetSubPlugInsValue()
        {
            // Each line casts Value to SevenSegmentClock; if Value is another type or null, the
            // cast gives null and the member access throws NullReferenceException.
            SubPlugIns[0].Value = (this.Value as Solvonex.Instrumentation.Standard.SevenSegmentClock).Value;
            SubPlugIns[1].Value = (this.Value as Solvonex.Instrumentation.Standard.SevenSegmentClock).Segment;
            SubPlugIns[2].Value = (this.Value as Solvonex.Instrumentation.Standard.SevenSegmentClock).Outline;
            SubPlugIns[3].Value = (this.Value as Solvonex.Instrumentation.Standard.SevenSegmentClock).Border;
        }
    }
}
