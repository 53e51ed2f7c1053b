/*
 * Provides the design-time editor page for a LedBar. Each editor control names the LedBar property
 * it edits through PropertyName, so the page edits Value, BackColor, Rotation and AutoSize
 * directly. CreateSubPlugIns then registers six child editor pages, and SetSubPlugInsValue hands
 * each one the matching LedBar member by position, so both methods must list them in the same
 * order. Dispose releases the designer container before passing on to the base class.
 */
#region Using directives

using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Design;

using Solvonex.Classes;
using Solvonex.Instrumentation.Standard;
using Solvonex.Design.Plugin.EditorControls;

#endregion

namespace Solvonex.Design
    {
    /// <summary>
    /// Category "Form" lets the designer open this class as a form surface, and ToolboxItem(false)
    /// keeps it off the toolbox.
    /// </summary>
    [System.ComponentModel.DesignerCategory( "Form" )]
    [System.ComponentModel.ToolboxItem( false )]
    public class LedBarEditorPlugIn : PlugInStandard
        {
        #region Designer generated code

        private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
        private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
        private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
        /// <summary>
        /// This box is bound to the Value property, not to a name, and focusLabel1 labels it
        /// "Value".
        /// </summary>
        private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
        private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        public LedBarEditorPlugIn()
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
            // The container is disposed only on an explicit Dispose call, not from a finalizer,
            // while the base class is called in both cases.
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
            this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
            this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.SuspendLayout();

            // 
            // AutoSizeCheckBox
            // 
            this.AutoSizeCheckBox.Location = new System.Drawing.Point( 216, 120 );
            this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
            this.AutoSizeCheckBox.PropertyName = "AutoSize";
            this.AutoSizeCheckBox.TabIndex = 0;
            this.AutoSizeCheckBox.Text = "Auto Size";

            // 
            // label6
            // 
            this.label6.LoadingBegin();
            this.label6.FocusControl = this.RotationComboBox;
            this.label6.Location = new System.Drawing.Point( 27, 120 );
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size( 45, 18 );
            this.label6.Text = "Rotation";
            this.label6.LoadingEnd();

            // 
            // RotationComboBox
            // 
            this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.RotationComboBox.Location = new System.Drawing.Point( 72, 120 );
            this.RotationComboBox.Name = "RotationComboBox";
            this.RotationComboBox.PropertyName = "Rotation";
            this.RotationComboBox.Size = new System.Drawing.Size( 136, 21 );
            this.RotationComboBox.TabIndex = 2;

            // 
            // BackColorPicker
            // 
            this.BackColorPicker.Location = new System.Drawing.Point( 72, 88 );
            this.BackColorPicker.Name = "BackColorPicker";
            this.BackColorPicker.PropertyName = "BackColor";
            this.BackColorPicker.Size = new System.Drawing.Size( 136, 21 );
            this.BackColorPicker.TabIndex = 1;

            // 
            // label1
            // 
            this.label1.LoadingBegin();
            this.label1.FocusControl = this.BackColorPicker;
            this.label1.Location = new System.Drawing.Point( 15, 89 );
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size( 57, 18 );
            this.label1.Text = "Back Color";
            this.label1.LoadingEnd();

            // 
            // NameTextBox
            // 
            this.NameTextBox.LoadingBegin();
            this.NameTextBox.Location = new System.Drawing.Point( 72, 40 );
            this.NameTextBox.Name = "NameTextBox";
            this.NameTextBox.PropertyName = "Value";
            this.NameTextBox.Size = new System.Drawing.Size( 136, 20 );
            this.NameTextBox.TabIndex = 13;
            this.NameTextBox.LoadingEnd();

            // 
            // focusLabel1
            // 
            this.focusLabel1.LoadingBegin();
            this.focusLabel1.FocusControl = this.NameTextBox;
            this.focusLabel1.Location = new System.Drawing.Point( 38, 42 );
            this.focusLabel1.Name = "focusLabel1";
            this.focusLabel1.Size = new System.Drawing.Size( 34, 14 );
            this.focusLabel1.Text = "Value";
            this.focusLabel1.LoadingEnd();

            // 
            // LedBarEditorPlugIn
            // 
            this.Controls.Add( this.NameTextBox );
            this.Controls.Add( this.focusLabel1 );
            this.Controls.Add( this.BackColorPicker );
            this.Controls.Add( this.label1 );
            this.Controls.Add( this.label6 );
            this.Controls.Add( this.RotationComboBox );
            this.Controls.Add( this.AutoSizeCheckBox );
            this.Name = "LedBarEditorPlugIn";
            this.Size = new System.Drawing.Size( 432, 176 );
            this.Title = "Led Bar Editor";
            this.ResumeLayout( false );
            }
        #endregion

        #endregion

        /// <summary>
        /// The order here fixes the indices 0 to 5 that SetSubPlugInsValue writes to, so inserting
        /// a page means shifting every index there.
        /// </summary>
        public override void CreateSubPlugIns()
            {
            AddSubPlugIn( new ValueDoubleEditorPlugIn(), "Value", false );
            AddSubPlugIn( new SegmentsLedBarEditorPlugIn(), "Segments", false );
            AddSubPlugIn( new ColorSectionCollectionEditorPlugIn(), "Color Sections", false );
            AddSubPlugIn( new ScaleRangeLinearEditorPlugIn(), "Scale Range", false );
            AddSubPlugIn( new OutlineEditorPlugIn(), "Outline", false );
            AddSubPlugIn( new BorderControlEditorPlugIn(), "Border", false );
            }

        /// <summary>
        /// Value must be a LedBar; otherwise the as cast yields null and the first assignment
        /// throws a NullReferenceException.
        /// </summary>
        public override void SetSubPlugInsValue()
            {
            SubPlugIns[ 0 ].Value = ( Value as LedBar ).Value;
            SubPlugIns[ 1 ].Value = ( Value as LedBar ).Segments;
            SubPlugIns[ 2 ].Value = ( Value as LedBar ).ColorSections;
            SubPlugIns[ 3 ].Value = ( Value as LedBar ).ScaleRange;
            SubPlugIns[ 4 ].Value = ( Value as LedBar ).Outline;
            SubPlugIns[ 5 ].Value = ( Value as LedBar ).Border;
            }
        }
    }
