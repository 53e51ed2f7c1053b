/*
 * Builds a designer editor page for a SwitchLed and a control designer that trims the designer's
 * property and event lists. Each editor control on the page carries a PropertyName naming the
 * property it edits: Value, Text, BorderThickness, ForeColor, BackColor, Font, Rotation or
 * AutoSize. CreateSubPlugIns registers five child pages. SetSubPlugInsValue then hands each page
 * its part of the SwitchLed held in Value, matched by position, so pages must be registered before
 * values are set. SwitchPanelDesigner hides the background image, IME mode, right-to-left and text
 * properties, along with their change events.
 */
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using Solvonex.Instrumentation.Standard;
using Solvonex.Classes;
using Solvonex.Design.Plugin;
using Solvonex.Design.Plugin.EditorControls;
 

namespace Solvonex.Design
{
    #region SwitchLedEditorPlugIn //=============================================
    //============================================================================
    [DesignerCategory("Form"), ToolboxItem(false)]
    public class SwitchLedEditorPlugIn : PlugInStandard
    {
        #region Variables //=====================================================

        /// <summary>
        /// InitializeComponent points each caption's FocusControl at the editor beside it, for
        /// example label6 to RotationComboBox and label4 to BorderThicknessNumericUpDown.
        /// </summary>
        FocusLabel label6;
        Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;

        Solvonex.Design.Plugin.EditorControls.NumericUpDown BorderThicknessNumericUpDown;
        FocusLabel label4;
        FocusLabel label3;
        FocusLabel label1;
        FocusLabel label2;
        /// <summary>
        /// ValueCheckBox sits at the top of the page and edits the SwitchLed's Value property
        /// directly.
        /// </summary>
        Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
        FontButton FontButton;
        ColorPicker ForeColorPicker;
        ColorPicker BackColorPicker;
        EditBox TextBox;
        Solvonex.Design.Plugin.EditorControls.CheckBox ValueCheckBox;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        #endregion

        #region Public //========================================================

        //--------------------------------------------------------------------------
        public SwitchLedEditorPlugIn()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();
        }
        //--------------------------------------------------------------------------
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The components container is released only on an explicit Dispose call, not from a
            // finalizer.
            if (disposing)
            {
                // InitializeComponent never creates the container, so components stays null and
                // this check prevents a NullReferenceException.
                if (components != null)
                {
                    components.Dispose();
                }
            }
            // Runs in both cases so the base class can release its own resources and the child
            // controls added to Controls.
            base.Dispose(disposing);
        }
        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.BorderThicknessNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
            this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
            this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.TextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
            this.ValueCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            ((System.ComponentModel.ISupportInitialize)(this.BorderThicknessNumericUpDown)).BeginInit();
            this.SuspendLayout();

            // 
            // label6
            // 
            label6.LoadingBegin();
            this.label6.FocusControl = this.RotationComboBox;
            this.label6.Location = new System.Drawing.Point(27, 184);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(45, 18);
            this.label6.Text = "Rotation";
            label6.LoadingEnd();
            // 
            // RotationComboBox
            // 
            this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.RotationComboBox.Location = new System.Drawing.Point(72, 184);
            this.RotationComboBox.Name = "RotationComboBox";
            this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
            this.RotationComboBox.TabIndex = 6;
            this.RotationComboBox.PropertyName = "Rotation";

            // 
            // BorderThicknessNumericUpDown
            // 
            this.BorderThicknessNumericUpDown.Location = new System.Drawing.Point(160, 72);
            this.BorderThicknessNumericUpDown.Maximum = new decimal(new int[] {0,0,-2147483648,0});
            this.BorderThicknessNumericUpDown.Name = "BorderThicknessNumericUpDown";
            this.BorderThicknessNumericUpDown.Size = new System.Drawing.Size(48, 20);
            this.BorderThicknessNumericUpDown.TabIndex = 1;
            this.BorderThicknessNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.BorderThicknessNumericUpDown.PropertyName = "BorderThickness";
            // 
            // label4
            // 
            label4.LoadingBegin();
            this.label4.FocusControl = this.BorderThicknessNumericUpDown;
            this.label4.Location = new System.Drawing.Point(71, 71);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(89, 18);
            this.label4.Text = "Border Thickness";
            label4.LoadingEnd();
            // 
            // TextBox
            // 
            TextBox.LoadingBegin();
            this.TextBox.Location = new System.Drawing.Point(72, 40);
            this.TextBox.Name = "TextBox";
            this.TextBox.Size = new System.Drawing.Size(136, 20);
            this.TextBox.TabIndex = 0;
            this.TextBox.PropertyName = "Text";
            TextBox.LoadingEnd();
            // 
            // label3
            // 
            label3.LoadingBegin();
            this.label3.FocusControl = this.TextBox;
            this.label3.Location = new System.Drawing.Point(47, 40);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(25, 18);
            this.label3.Text = "Text";
            label3.LoadingEnd();
            // 
            // FontButton
            // 
            this.FontButton.Location = new System.Drawing.Point(224, 128);
            this.FontButton.PropertyName = "Font";
            this.FontButton.TabIndex = 5;
            this.FontButton.Name = "FontButton";
            // 
            // ForeColorPicker
            // 
            this.ForeColorPicker.Location = new System.Drawing.Point(72, 128);
            this.ForeColorPicker.Name = "ForeColorPicker";
            this.ForeColorPicker.Size = new System.Drawing.Size(136, 21);
            this.ForeColorPicker.TabIndex = 2;
            this.ForeColorPicker.PropertyName = "ForeColor";
            // 
            // label1
            // 
            label1.LoadingBegin();
            this.label1.FocusControl = this.BackColorPicker;
            this.label1.Location = new System.Drawing.Point(15, 153);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(57, 18);
            this.label1.Text = "Back Color";
            label1.LoadingEnd();

            // 
            // BackColorPicker
            // 
            this.BackColorPicker.Location = new System.Drawing.Point(72, 152);
            this.BackColorPicker.Name = "BackColorPicker";
            this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
            this.BackColorPicker.TabIndex = 3;
            this.BackColorPicker.PropertyName = "BackColor";
            // 
            // label2
            // 
            label2.LoadingBegin();
            this.label2.FocusControl = this.ForeColorPicker;
            this.label2.Location = new System.Drawing.Point(17, 129);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(55, 18);
            this.label2.Text = "Fore Color";
            label2.LoadingEnd();
            // 
            // AutoSizeCheckBox
            // 
            this.AutoSizeCheckBox.Location = new System.Drawing.Point(224, 184);
            this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
            this.AutoSizeCheckBox.Text = "Auto Size";
            this.AutoSizeCheckBox.TabIndex = 4;
            this.AutoSizeCheckBox.PropertyName = "AutoSize";

            // 
            // ValueCheckBox
            // 
            this.ValueCheckBox.Location = new System.Drawing.Point(72, 8);
            this.ValueCheckBox.Name = "ValueCheckBox";
            this.ValueCheckBox.TabIndex = 10;
            this.ValueCheckBox.Text = "Value";
            this.ValueCheckBox.PropertyName = "Value";

            // 
            // SwitchLedEditorPlugIn
            // 
            this.Controls.Add(this.ValueCheckBox);
            this.Controls.Add(this.AutoSizeCheckBox);
            this.Controls.Add(this.ForeColorPicker);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.BackColorPicker);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.FontButton);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.TextBox);
            this.Controls.Add(this.BorderThicknessNumericUpDown);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.RotationComboBox);
            this.Controls.Add(this.label4);
            this.Name = "SwitchLedEditorPlugIn";
            this.Size = new System.Drawing.Size(472, 280);
            this.Title = "Switch Led Editor";
            ((System.ComponentModel.ISupportInitialize)(this.BorderThicknessNumericUpDown)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
        #endregion

        #region Overrides //=====================================================

        //----------------------------------------------------------------------------
        public override void CreateSubPlugIns()
        {

            // The Value page edits the SwitchLed's Value object, separate from the ValueCheckBox
            // on this page.
            // Registration order fixes each page's index in SubPlugIns, which SetSubPlugInsValue
            // relies on; inserting or reordering a page means updating those indices too.
            AddSubPlugIn(new ValueBooleanEditorPlugIn(), "Value", false);
            // Index 1 receives the SwitchLed's Indicator in SetSubPlugInsValue.
            AddSubPlugIn(new IndicatorSwitchLedEditorPlugIn(), "Indicator", false);
            AddSubPlugIn(new TextLayoutFullEditorPlugin(), "Text Layout", false);
            AddSubPlugIn(new UIControlSwitchLedEditorPlugIn(), "UI Control", false);
            // Index 4 is the last page, so SubPlugIns must hold at least five entries before
            // SetSubPlugInsValue runs.
            AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);

        }
        //---------------------------------------------------------------------------
        public override void SetSubPlugInsValue()
        {
            
            // Value must be a SwitchLed, because the as cast yields null otherwise and the member
            // access throws NullReferenceException.
            SubPlugIns[0].Value = (Value as SwitchLed).Value;
            SubPlugIns[1].Value = (Value as SwitchLed).Indicator;
            SubPlugIns[2].Value = (Value as SwitchLed).TextLayout;
            SubPlugIns[3].Value = (Value as SwitchLed).UIControl;
            SubPlugIns[4].Value = (Value as SwitchLed).Border;
        }
        #endregion
    }

    #endregion SwitchLedEditorPlugIn

    #region SwitchPanelDesigner //===============================================
    //============================================================================
    /// <summary>
    /// Designer for the switch panel in designer.
    /// </summary>
    public class SwitchPanelDesigner : System.Windows.Forms.Design.ControlDesigner
    {
        //------------------------------------------------------------------------
        /// <summary>
        /// Called by the Designer interface to change the properties, 
        /// </summary>
        protected override void PostFilterProperties(IDictionary properties)
        {

            // Call base class first.
            base.PostFilterProperties(properties);
            
            // Remove a few properties we want to hide. 
            properties.Remove("BackgroundImage");
            // The removals run after the base call, so these entries are dropped from the final
            // list the property grid shows.
            properties.Remove("ImeMode");
            properties.Remove("RightToLeft");
            properties.Remove("Text");

        }
        //----------------------------------------------------------------------
        /// <summary>
        /// Called by the Designer interface to change the events.
        /// </summary>
        protected override void PostFilterEvents(IDictionary events)
        {
            // The base filtering runs first, and each event removed below matches a property
            // hidden in PostFilterProperties.
            base.PostFilterEvents(events);
            events.Remove("BackgroundImageChanged");
            events.Remove("RightToLeftChanged");
            events.Remove("TextChanged");
            events.Remove("ImeModeChanged");
        }

    }
    #endregion SwitchPanelDesigner

}
