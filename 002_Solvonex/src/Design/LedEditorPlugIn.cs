/*
 * Provides the design-time editor page for a Led, with controls bound through PropertyName to
 * Value, ForeColor, BackColor, Font, Rotation and AutoSize. CreateSubPlugIns registers three child
 * pages, and SetSubPlugInsValue fills them by position with the Led's Value, Indicator and Border,
 * so the two lists must stay aligned. Disposal follows the same pattern as the LedBar page and
 * disposes the container only when called explicitly.
 */
#region Using directives

using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Design;

using Solvonex.Classes;
using Solvonex.Instrumentation.Standard;
using Solvonex.Design.Plugin.EditorControls;

#endregion

namespace Solvonex.Design
    {
    [System.ComponentModel.DesignerCategory( "Form" )]
    [System.ComponentModel.ToolboxItem( false )]
    public class LedEditorPlugIn : PlugInStandard
        {
        #region Designer generated code

        private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
        private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
        private Solvonex.Design.Plugin.EditorControls.FontButton FontButton;
        private Solvonex.Design.Plugin.EditorControls.ColorPicker ForeColorPicker;
        private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
        /// <summary>
        /// Check box bound to Value, placed at the top of the page (y = 16) above the colour rows
        /// at y = 64 and y = 88.
        /// </summary>
        private Solvonex.Design.Plugin.EditorControls.CheckBox ValueCheckBox;

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        public LedEditorPlugIn()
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
            // Only an explicit Dispose releases the container; base.Dispose runs in both cases.
            if( disposing )
                {
                if( components != null )
                    {
                    components.Dispose();
                    }
                }
            base.Dispose( disposing );
            }

        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
            {
            this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
            this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.ValueCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.SuspendLayout();

            // 
            // FontButton
            // 
            this.FontButton.Location = new System.Drawing.Point( 224, 64 );
            this.FontButton.Name = "FontButton";
            this.FontButton.PropertyName = "Font";
            this.FontButton.TabIndex = 3;

            // 
            // AutoSizeCheckBox
            // 
            this.AutoSizeCheckBox.Location = new System.Drawing.Point( 224, 128 );
            this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
            this.AutoSizeCheckBox.PropertyName = "AutoSize";
            this.AutoSizeCheckBox.Size = new System.Drawing.Size( 72, 24 );
            this.AutoSizeCheckBox.TabIndex = 0;
            this.AutoSizeCheckBox.Text = "Auto Size";

            // 
            // label6
            // 
            this.label6.LoadingBegin();
            this.label6.AutoSize = false;
            this.label6.FocusControl = this.RotationComboBox;
            this.label6.Location = new System.Drawing.Point( 27, 128 );
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size( 45, 18 );
            this.label6.Text = "Rotation";
            this.label6.LoadingEnd();

            // 
            // RotationComboBox
            // 
            this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.RotationComboBox.Location = new System.Drawing.Point( 72, 128 );
            this.RotationComboBox.Name = "RotationComboBox";
            this.RotationComboBox.PropertyName = "Rotation";
            this.RotationComboBox.Size = new System.Drawing.Size( 136, 21 );
            this.RotationComboBox.TabIndex = 4;

            // 
            // label2
            // 
            this.label2.LoadingBegin();
            this.label2.FocusControl = this.ForeColorPicker;
            this.label2.Location = new System.Drawing.Point( 15, 64 );
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size( 57, 21 );
            this.label2.Text = "Fore Color";
            this.label2.LoadingEnd();

            // 
            // label1
            // 
            this.label1.LoadingBegin();
            this.label1.FocusControl = this.BackColorPicker;
            this.label1.Location = new System.Drawing.Point( 13, 88 );
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size( 59, 21 );
            this.label1.Text = "Back Color";
            this.label1.LoadingEnd();

            // 
            // BackColorPicker
            // 
            this.BackColorPicker.Location = new System.Drawing.Point( 72, 88 );
            this.BackColorPicker.Name = "BackColorPicker";
            this.BackColorPicker.PropertyName = "BackColor";
            this.BackColorPicker.Size = new System.Drawing.Size( 136, 21 );
            this.BackColorPicker.TabIndex = 2;

            // 
            // ForeColorPicker
            // 
            this.ForeColorPicker.Location = new System.Drawing.Point( 72, 64 );
            this.ForeColorPicker.Name = "ForeColorPicker";
            this.ForeColorPicker.PropertyName = "ForeColor";
            this.ForeColorPicker.Size = new System.Drawing.Size( 136, 21 );
            this.ForeColorPicker.TabIndex = 1;

            // 
            // ValueCheckBox
            // 
            this.ValueCheckBox.Location = new System.Drawing.Point( 72, 16 );
            this.ValueCheckBox.Name = "ValueCheckBox";
            this.ValueCheckBox.TabIndex = 5;
            this.ValueCheckBox.Text = "Value";
            this.ValueCheckBox.PropertyName = "Value";

            // 
            // LedEditorPlugIn
            // 
            this.Controls.Add( this.ValueCheckBox );
            this.Controls.Add( this.ForeColorPicker );
            this.Controls.Add( this.label2 );
            this.Controls.Add( this.BackColorPicker );
            this.Controls.Add( this.label1 );
            this.Controls.Add( this.label6 );
            this.Controls.Add( this.RotationComboBox );
            this.Controls.Add( this.AutoSizeCheckBox );
            this.Controls.Add( this.FontButton );
            this.Name = "LedEditorPlugIn";
            this.Size = new System.Drawing.Size( 432, (160 + 16) );
            this.Title = "Led Editor";
            this.ResumeLayout( false );
            }
        #endregion

        #endregion

        /// <summary>
        /// SetSubPlugInsValue relies on this order for indices 0, 1 and 2.
        /// </summary>
        public override void CreateSubPlugIns()
            {
            AddSubPlugIn( new ValueBooleanEditorPlugIn(), "Value", false );
            AddSubPlugIn( new IndicatorLedEditorPlugIn(), "Indicator", false );
            AddSubPlugIn( new BorderControlEditorPlugIn(), "Border", false );
            }

        /// <summary>
        /// Value must be a Led; a null from the as cast makes the first assignment throw.
        /// </summary>
        public override void SetSubPlugInsValue()
            {
            SubPlugIns[ 0 ].Value = ( Value as Led ).Value;
            SubPlugIns[ 1 ].Value = ( Value as Led ).Indicator;
            SubPlugIns[ 2 ].Value = ( Value as Led ).Border;
            }
        }
    }
