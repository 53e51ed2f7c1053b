/*
 * Builds the designer editor panel for an angular gauge. InitializeComponent places editor
 * controls that each name a property of the edited object through PropertyName, plus labels that
 * hand focus to a control. CreateSubPlugIns registers six child editors, and SetSubPlugInsValue
 * later gives each one the matching part of the GaugeAngular held in Value.
 */
using System.ComponentModel;
using Solvonex.Design.Plugin;
using Solvonex.Design.Plugin.EditorControls;
using Solvonex.Instrumentation.Standard;
using Solvonex.Classes;
using System.Drawing.Design;

namespace Solvonex.Design
{
    /// <summary>
    /// Represents a GaugeAngular Editor PlugIn.
    /// </summary>
    [DesignerCategory("Form")]
    [ToolboxItem(false)]
    public class GaugeAngularEditorPlugIn : PlugInStandard
    {
        #region ' Windows Form Designer support '

        /// <summary>
        /// Each FocusLabel points at an editor control through FocusControl, which is set in
        /// InitializeComponent; the other fields are the editors themselves.
        /// </summary>
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label3;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
        private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
        private Solvonex.Design.Plugin.EditorControls.NumericUpDown InnerRadiusNumericUpDown;
        private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
        private Solvonex.Design.Plugin.EditorControls.FontButton FontButton;
        private Solvonex.Design.Plugin.EditorControls.ColorPicker ForeColorPicker;
        private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
        private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;

        //Required by the Windows Form Designer
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// The GaugeAngular PlugIn class
        /// </summary>
        public GaugeAngularEditorPlugIn()
        {
            //This call is required by the Windows Form Designer.
            InitializeComponent();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Owned components are released only on an explicit Dispose call, not from a
            // finalizer; the base class is disposed in both cases.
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
        /// SuspendLayout and ResumeLayout(false) batch the placement of all controls without
        /// forcing a layout pass at the end, and BeginInit/EndInit let the numeric box take its
        /// Maximum before it checks its value.
        /// </summary>
        private void InitializeComponent()
        {
            FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
            AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            InnerRadiusNumericUpDown = new Solvonex.Design.Plugin.EditorControls.NumericUpDown();
            label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
            focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            ((System.ComponentModel.ISupportInitialize)(InnerRadiusNumericUpDown)).BeginInit();
            this.SuspendLayout();
            //
            //FontButton
            //
            FontButton.Location = new System.Drawing.Point(224, 104);
            FontButton.Name = "FontButton";
            FontButton.PropertyName = "Font";
            FontButton.TabIndex = 4;
            //
            //AutoSizeCheckBox
            //
            AutoSizeCheckBox.Location = new System.Drawing.Point(224, 160);
            AutoSizeCheckBox.Name = "AutoSizeCheckBox";
            AutoSizeCheckBox.PropertyName = "AutoSize";
            AutoSizeCheckBox.TabIndex = 0;
            AutoSizeCheckBox.Text = "Auto Size";
            //
            //InnerRadiusNumericUpDown
            //
            InnerRadiusNumericUpDown.Location = new System.Drawing.Point(72, 48);
            InnerRadiusNumericUpDown.Maximum = new decimal(new int[] {
			0,
			0,
			int.MinValue,
			0});
            InnerRadiusNumericUpDown.Name = "InnerRadiusNumericUpDown";
            InnerRadiusNumericUpDown.PropertyName = "InnerRadius";
            InnerRadiusNumericUpDown.Size = new System.Drawing.Size(48, 20);
            InnerRadiusNumericUpDown.TabIndex = 3;
            InnerRadiusNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            //
            //label1
            //
            label1.LoadingBegin();
            label1.Location = new System.Drawing.Point(15, 129);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(57, 18);
            label1.Text = "Back Color";
            label1.FocusControl = BackColorPicker;
            label1.LoadingEnd();
            //
            //label2
            //
            label2.LoadingBegin();
            label2.Location = new System.Drawing.Point(17, 105);
            label2.Name = "label2";
            label2.Size = new System.Drawing.Size(55, 18);
            label2.Text = "Fore Color";
            label2.FocusControl = ForeColorPicker;
            label2.LoadingEnd();
            //
            //NameTextBox
            //
            NameTextBox.LoadingBegin();
            NameTextBox.Location = new System.Drawing.Point(72, 16);
            NameTextBox.Name = "NameTextBox";
            NameTextBox.PropertyName = "Value";
            NameTextBox.Size = new System.Drawing.Size(136, 20);
            NameTextBox.TabIndex = 13;
            NameTextBox.LoadingEnd();
            //
            //focusLabel1
            //
            focusLabel1.LoadingBegin();
            focusLabel1.Location = new System.Drawing.Point(38, 18);
            focusLabel1.Name = "focusLabel1";
            focusLabel1.Size = new System.Drawing.Size(34, 14);
            focusLabel1.Text = "Value";
            focusLabel1.FocusControl = NameTextBox;
            focusLabel1.LoadingEnd();
            //
            //label3
            //
            label3.LoadingBegin();
            label3.Location = new System.Drawing.Point(6, 47);
            label3.Name = "label3";
            label3.Size = new System.Drawing.Size(66, 18);
            label3.Text = "Inner Radius";
            label3.FocusControl = InnerRadiusNumericUpDown;
            label3.LoadingEnd();
            //
            //label6
            //
            label6.LoadingBegin();
            label6.Location = new System.Drawing.Point(27, 160);
            label6.Name = "label6";
            label6.Size = new System.Drawing.Size(45, 18);
            label6.Text = "Rotation";
            label6.FocusControl = RotationComboBox;
            label6.LoadingEnd();
            //
            //RotationComboBox
            //
            RotationComboBox.Location = new System.Drawing.Point(72, 160);
            RotationComboBox.Name = "RotationComboBox";
            RotationComboBox.PropertyName = "Rotation";
            RotationComboBox.Size = new System.Drawing.Size(136, 21);
            RotationComboBox.TabIndex = 5;
            //
            //ForeColorPicker
            //
            ForeColorPicker.Location = new System.Drawing.Point(72, 104);
            ForeColorPicker.Name = "ForeColorPicker";
            ForeColorPicker.PropertyName = "ForeColor";
            ForeColorPicker.Size = new System.Drawing.Size(136, 21);
            ForeColorPicker.TabIndex = 1;
            //
            //BackColorPicker
            //
            BackColorPicker.Location = new System.Drawing.Point(72, 128);
            BackColorPicker.Name = "BackColorPicker";
            BackColorPicker.PropertyName = "BackColor";
            BackColorPicker.Size = new System.Drawing.Size(136, 21);
            BackColorPicker.TabIndex = 2;
            //
            //GaugeAngularEditorPlugIn
            //
            this.Controls.Add(NameTextBox);
            this.Controls.Add(focusLabel1);
            this.Controls.Add(ForeColorPicker);
            this.Controls.Add(label2);
            this.Controls.Add(BackColorPicker);
            this.Controls.Add(label1);
            this.Controls.Add(RotationComboBox);
            this.Controls.Add(InnerRadiusNumericUpDown);
            this.Controls.Add(AutoSizeCheckBox);
            this.Controls.Add(FontButton);
            this.Controls.Add(label3);
            this.Controls.Add(label6);
            this.Name = "GaugeAngularEditorPlugIn";
            this.Size = new System.Drawing.Size(432, 216);
            this.Title = "Gauge Angular Editor";
            ((System.ComponentModel.ISupportInitialize)(InnerRadiusNumericUpDown)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
        #endregion

        /// <summary>
        /// Create Sub PlugIns
        /// </summary>
        public override void CreateSubPlugIns()
        {
            // The order of these calls sets the positions that SetSubPlugInsValue indexes, so a
            // new or moved sub-plug-in has to be matched there.
            base.AddSubPlugIn(new PointerGaugeAngularCollectionEditorPlugIn(), "Pointers", false);
            base.AddSubPlugIn(new ColorSectionCollectionEditorPlugIn(), "Color Sections", false);
            base.AddSubPlugIn(new ScaleDisplayAngularEditorPlugIn(), "Scale Display", false);
            base.AddSubPlugIn(new ScaleRangeAngularEditorPlugIn(), "Scale Range", false);
            base.AddSubPlugIn(new HubEditorPlugIn(), "Hub", false);
            base.AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
        }

        /// <summary>
        /// Sets the sub-PlugIns values.
        /// </summary>
        public override void SetSubPlugInsValue()
        {
            // Assumes Value holds a GaugeAngular and that SubPlugIns lists the sub-plug-ins in the
            // order CreateSubPlugIns added them.
            SubPlugIns[0].Value = (Value as GaugeAngular).Pointers;
            SubPlugIns[1].Value = (Value as GaugeAngular).ColorSections;
            SubPlugIns[2].Value = (Value as GaugeAngular).ScaleDisplay;
            SubPlugIns[3].Value = (Value as GaugeAngular).ScaleRange;
            SubPlugIns[4].Value = (Value as GaugeAngular).Hub;
            SubPlugIns[5].Value = (Value as GaugeAngular).Border;
        }
    }
}
