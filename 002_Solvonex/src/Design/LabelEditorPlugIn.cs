/*
 * Property page titled Label Editor that edits a Label through controls each bound by PropertyName
 * to one of its properties: Text, ForeColor, BackColor, Font, Rotation and AutoSize. Each
 * FocusLabel caption is linked to the control it names. CreateSubPlugIns registers three
 * sub-editors for text layout, shadow and border. SetSubPlugInsValue later gives each one the
 * label's matching object, relying on both methods using the same order.
 */
using System.Drawing;
using System.ComponentModel;
using Solvonex.Classes;
using Solvonex.Design.Plugin;
using Solvonex.Design.Plugin.EditorControls;
using Solvonex.Instrumentation.Standard;

//========================================================================
namespace Solvonex.Design
    {
    //====================================================================
    [ToolboxItem(false)]
    [DesignerCategory("Form")]
    public class LabelEditorPlugIn : PlugInStandard
        {
        //================================================================
        private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
			
        /// <summary>
        /// FocusLabel captions such as this one carry a FocusControl that links them to the editor
        /// beside them, set up in InitializeComponent.
        /// </summary>
        private Solvonex.Design.Plugin.EditorControls.FocusLabel label3;

        private Solvonex.Design.Plugin.EditorControls.EditMultiLine TextEditMultiLine;

        private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;

        private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;

        private Solvonex.Design.Plugin.EditorControls.FocusLabel label2;
        
        private Solvonex.Design.Plugin.EditorControls.ColorPicker ForeColorPicker;

        private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
        
        private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
			
        /// <summary>
        /// Bound to the Font property; unlike the pickers, it has no caption label.
        /// </summary>
        private Solvonex.Design.Plugin.EditorControls.FontButton FontButton;
			
        //================================================================
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;
        //================================================================
        public LabelEditorPlugIn()
            {
            InitializeComponent( );
            }
        //================================================================
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
            {
            // The container is disposed only on an explicit dispose and only if one exists;
            // base.Dispose runs in both cases.
            if (disposing)
                {
                if (components != null) 
                    {
                    components.Dispose();
                    }
                }
            base.Dispose( disposing );
            }
        //================================================================
        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
            this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.label3 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.TextEditMultiLine = new Solvonex.Design.Plugin.EditorControls.EditMultiLine();
            this.RotationComboBox = new Solvonex.Design.Plugin.EditorControls.ComboBox();
            this.label6 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.label2 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.SuspendLayout();
            // 
            // FontButton
            // 
            this.FontButton.Location = new System.Drawing.Point(224, 88);
            this.FontButton.Name = "FontButton";
            this.FontButton.PropertyName = "Font";
            this.FontButton.TabIndex = 4;
            // 
            // AutoSizeCheckBox
            // 
            this.AutoSizeCheckBox.Location = new System.Drawing.Point(224, 144);
            this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
            this.AutoSizeCheckBox.PropertyName = "AutoSize";
            this.AutoSizeCheckBox.Size = new System.Drawing.Size(80, 24);
            this.AutoSizeCheckBox.TabIndex = 0;
            this.AutoSizeCheckBox.Text = "Auto Size";
            // 
            // label3
            // 
            this.label3.LoadingBegin();
            this.label3.FocusControl = this.TextEditMultiLine;
            this.label3.Location = new System.Drawing.Point(47, 41);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(25, 18);
            this.label3.Text = "Text";
            this.label3.LoadingEnd();
            // 
            // TextEditMultiLine
            // 
            this.TextEditMultiLine.Location = new System.Drawing.Point(72, 40);
            this.TextEditMultiLine.Name = "TextEditMultiLine";
            this.TextEditMultiLine.PropertyName = "Text";
            this.TextEditMultiLine.Size = new System.Drawing.Size(232, 20);
            this.TextEditMultiLine.TabIndex = 3;
            // 
            // RotationComboBox
            // 
            this.RotationComboBox.Location = new System.Drawing.Point(72, 144);
            this.RotationComboBox.Name = "RotationComboBox";
            this.RotationComboBox.PropertyName = "Rotation";
            this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
            this.RotationComboBox.TabIndex = 5;
            // 
            // label6
            // 
            this.label6.LoadingBegin();
            this.label6.FocusControl = this.RotationComboBox;
            this.label6.Location = new System.Drawing.Point(27, 144);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(45, 18);
            this.label6.Text = "Rotation";
            this.label6.LoadingEnd();
            // 
            // ForeColorPicker
            // 
            this.ForeColorPicker.PropertyName = "ForeColor";
            this.ForeColorPicker.Size = new System.Drawing.Size(136, 21);
            this.ForeColorPicker.TabIndex = 1;
            this.ForeColorPicker.Location = new System.Drawing.Point(72, 88);
            this.ForeColorPicker.Name = "ForeColorPicker";
            // 
            // label2
            // 
            this.label2.LoadingBegin();
            this.label2.FocusControl = this.ForeColorPicker;
            this.label2.Location = new System.Drawing.Point(17, 89);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(55, 18);
            this.label2.Text = "Fore Color";
            this.label2.LoadingEnd();
            // 
            // BackColorPicker
            // 
            this.BackColorPicker.Location = new System.Drawing.Point(72, 112);
            this.BackColorPicker.Name = "BackColorPicker";
            this.BackColorPicker.PropertyName = "BackColor";
            this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
            this.BackColorPicker.TabIndex = 2;
            // 
            // label1
            // 
            this.label1.LoadingBegin();
            this.label1.FocusControl = this.BackColorPicker;
            this.label1.Location = new System.Drawing.Point(15, 113);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(57, 18);
            this.label1.Text = "Back Color";
            this.label1.LoadingEnd();
            // 
            // LabelEditorPlugIn
            // 
            this.Controls.Add(this.label1);
            this.Controls.Add(this.ForeColorPicker);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.BackColorPicker);
            this.Controls.Add(this.RotationComboBox);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.TextEditMultiLine);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.AutoSizeCheckBox);
            this.Controls.Add(this.FontButton);
            this.Name = "LabelEditorPlugIn";
            this.Size = new System.Drawing.Size(432, 200);
            this.Title = "Label Editor";
            this.ResumeLayout(false);
        }
        #endregion

        //================================================================
        public override void CreateSubPlugIns()
            {
            // The SubPlugIns indexes follow this order: 0 text layout, 1 shadow, 2 border;
            // reordering these calls requires the same change in SetSubPlugInsValue.
            AddSubPlugIn(new TextLayoutFullEditorPlugin(),"Text Layout",false);
            AddSubPlugIn(new ShadowEditorPlugIn(),"Text Shadow",false);
            AddSubPlugIn(new BorderControlEditorPlugIn(),"Border",false);
            }
        //================================================================
        public override void SetSubPlugInsValue()
            {
            // Value must be a Label here or the cast throws; each sub-editor receives the label's
            // own TextLayout, TextShadow or Border object at the index CreateSubPlugIns gave it.
            SubPlugIns[0].Value = ((Label)Value).TextLayout;
            SubPlugIns[1].Value = ((Label)Value).TextShadow;
            SubPlugIns[2].Value = ((Label)Value).Border;
            }
        //================================================================
        }
    //===================================================================
    }
