/*
 * Provides an editor panel for a switch panel. Each editor control carries a PropertyName naming
 * the property of the edited object it works on, and each focus label points at its partner
 * control. Five sub-plugins are registered in a fixed order, and SetSubPlugInsValue fills them by
 * index from the matching SwitchPanel members, so the two methods must keep the same order.
 */
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using Solvonex.Design.Plugin;
using Solvonex.Instrumentation.Standard;


namespace Solvonex.Design
{
    /// <summary>
    /// Provides a graphical editor for switch panels.
    /// </summary>
    [ToolboxItem(false)]
    [System.ComponentModel.DesignerCategory("Form")]
    public class SwitchPanelEditorPlugIn : Solvonex.Design.PlugInStandard
    {
		/// <summary>
		/// Each FocusLabel's FocusControl ties it to the control it captions.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label6;
		private Solvonex.Design.Plugin.EditorControls.ComboBox RotationComboBox;
		private Solvonex.Design.Plugin.EditorControls.CheckBox AutoSizeCheckBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label1;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel label4;
		private Solvonex.Design.Plugin.EditorControls.FontButton FontButton;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker ForeColorPicker;
		private Solvonex.Design.Plugin.EditorControls.ColorPicker BackColorPicker;
		/// <summary>
		/// Despite its name, this box edits the "Value" property.
		/// </summary>
		private Solvonex.Design.Plugin.EditorControls.EditBox NameTextBox;
		private Solvonex.Design.Plugin.EditorControls.FocusLabel focusLabel1;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Constructor
		/// </summary>
		public SwitchPanelEditorPlugIn()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Owned components are released only on an explicit Dispose, not from a finalizer.
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			// Always runs, so the base class cleans up in both cases.
			base.Dispose( disposing );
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
            this.FontButton = new Solvonex.Design.Plugin.EditorControls.FontButton();
            this.AutoSizeCheckBox = new Solvonex.Design.Plugin.EditorControls.CheckBox();
            this.ForeColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.label1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.BackColorPicker = new Solvonex.Design.Plugin.EditorControls.ColorPicker();
            this.label4 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.NameTextBox = new Solvonex.Design.Plugin.EditorControls.EditBox();
            this.focusLabel1 = new Solvonex.Design.Plugin.EditorControls.FocusLabel();
            this.SuspendLayout();
            // 
            // label6
            // 
            this.label6.LoadingBegin();
            this.label6.FocusControl = this.RotationComboBox;
            this.label6.Location = new System.Drawing.Point(27, 128);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(45, 18);
            this.label6.Text = "Rotation";
            this.label6.LoadingEnd();
            // 
            // RotationComboBox
            // 
            this.RotationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.RotationComboBox.Location = new System.Drawing.Point(72, 128);
            this.RotationComboBox.Name = "RotationComboBox";
            this.RotationComboBox.PropertyName = "Rotation";
            this.RotationComboBox.Size = new System.Drawing.Size(136, 21);
            this.RotationComboBox.TabIndex = 4;
            // 
            // FontButton
            // 
            this.FontButton.Location = new System.Drawing.Point(224, 72);
            this.FontButton.Name = "FontButton";
            this.FontButton.PropertyName = "Font";
            this.FontButton.TabIndex = 3;
            // 
            // AutoSizeCheckBox
            // 
            this.AutoSizeCheckBox.Location = new System.Drawing.Point(224, 128);
            this.AutoSizeCheckBox.Name = "AutoSizeCheckBox";
            this.AutoSizeCheckBox.PropertyName = "AutoSize";
            this.AutoSizeCheckBox.TabIndex = 0;
            this.AutoSizeCheckBox.Text = "Auto Size";
            // 
            // ForeColorPicker
            // 
            this.ForeColorPicker.Location = new System.Drawing.Point(72, 72);
            this.ForeColorPicker.Name = "ForeColorPicker";
            this.ForeColorPicker.PropertyName = "ForeColor";
            this.ForeColorPicker.Size = new System.Drawing.Size(136, 21);
            this.ForeColorPicker.TabIndex = 1;
            // 
            // label1
            // 
            this.label1.LoadingBegin();
            this.label1.FocusControl = this.BackColorPicker;
            this.label1.Location = new System.Drawing.Point(15, 97);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(57, 18);
            this.label1.Text = "Back Color";
            this.label1.LoadingEnd();
            // 
            // BackColorPicker
            // 
            this.BackColorPicker.Location = new System.Drawing.Point(72, 96);
            this.BackColorPicker.Name = "BackColorPicker";
            this.BackColorPicker.PropertyName = "BackColor";
            this.BackColorPicker.Size = new System.Drawing.Size(136, 21);
            this.BackColorPicker.TabIndex = 2;
            // 
            // label4
            // 
            this.label4.LoadingBegin();
            this.label4.FocusControl = this.ForeColorPicker;
            this.label4.Location = new System.Drawing.Point(17, 73);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(55, 18);
            this.label4.Text = "Fore Color";
            this.label4.LoadingEnd();
            // 
            // NameTextBox
            // 
            this.NameTextBox.LoadingBegin();
            this.NameTextBox.Location = new System.Drawing.Point(72, 8);
            this.NameTextBox.Name = "NameTextBox";
            this.NameTextBox.PropertyName = "Value";
            this.NameTextBox.Size = new System.Drawing.Size(136, 20);
            this.NameTextBox.TabIndex = 19;
            this.NameTextBox.LoadingEnd();
            // 
            // focusLabel1
            // 
            this.focusLabel1.LoadingBegin();
            this.focusLabel1.FocusControl = this.NameTextBox;
            this.focusLabel1.Location = new System.Drawing.Point(38, 10);
            this.focusLabel1.Name = "focusLabel1";
            this.focusLabel1.Size = new System.Drawing.Size(34, 14);
            this.focusLabel1.Text = "Value";
            this.focusLabel1.LoadingEnd();
            // 
            // SwitchPanelEditorPlugIn
            // 
            this.Controls.Add(this.NameTextBox);
            this.Controls.Add(this.focusLabel1);
            this.Controls.Add(this.ForeColorPicker);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.BackColorPicker);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.AutoSizeCheckBox);
            this.Controls.Add(this.FontButton);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.RotationComboBox);
            this.Name = "SwitchPanelEditorPlugIn";
            this.Size = new System.Drawing.Size(440, 200);
            this.Title = "Switch Panel Editor";
            this.ResumeLayout(false);

        }
        #endregion

		/// <summary>
		/// Creates sub plugins
		/// </summary>
		public override void CreateSubPlugIns()
		{
			// Registration order fixes the indices used later: Value is 0, Pointer 1, Panel 2, UI
			// Control 3 and Border 4.
			AddSubPlugIn(new ValueIntegerEditorPlugIn(), "Value", false);
			AddSubPlugIn(new PointerSwitchPanelEditorPlugIn(), "Pointer", false);
            AddSubPlugIn(new SwitchPanelPanelEditorPlugIn(), "Panel", false);
			AddSubPlugIn(new UIControlSwitchPanelEditorPlugIn(), "UI Control", false);
			AddSubPlugIn(new BorderControlEditorPlugIn(), "Border", false);
		}

		/// <summary>
		/// Sets plugin value
		/// </summary>
		public override void SetSubPlugInsValue()
		{
			// Value must be a SwitchPanel. If it is not, the as cast yields null and the member
			// access throws.
			SubPlugIns[0].Value			=(Value as SwitchPanel).Value;
			SubPlugIns[1].Value			=(Value as SwitchPanel).Pointer;
			SubPlugIns[2].Value			=(Value as SwitchPanel).Panel;
			SubPlugIns[3].Value			=(Value as SwitchPanel).UIControl;
			SubPlugIns[4].Value			=(Value as SwitchPanel).Border;
		}
    }
}
