using System;
using System.Windows.Forms;
using System.Drawing.Design;
using Solvonex.Design.Plugin;
using Solvonex.Instrumentation.Standard;


namespace Solvonex.Design
{
    ///#<summary>
    /// This class defines an editor plugin for a EditDouble component.
    ///#</summary>
    [System.ComponentModel.DesignerCategory("Form")]
    [System.ComponentModel.ToolboxItem(false)]
    public partial class EditDoubleEditorPlugIn : PlugInStandard
    {
        ///#<summary>
        /// Class constructor.
        ///#</summary>
        public EditDoubleEditorPlugIn() : base()
        {
          //This call is required by the Windows.Forms Designer
          InitializeComponent();
        }
      
      ///#<summary>
      /// Overrideable method for adding the subplugins for the main plugin.
      ///#</summary>
      public override void CreateSubPlugIns()
      {
          //Call AddSubPlugIn() method of the base class to register the sub plugins.
          base.AddSubPlugIn(new ValueDoubleEditorPlugIn(), "Value", false);
          // Registration order fixes each sub plugin's index, so Value is SubPlugIns[0] and Text
          // Formatting is SubPlugIns[1]; reordering these calls requires changing
          // SetSubPlugInsValue to match.
          base.AddSubPlugIn(new TextFormatDoubleAllEditorPlugIn(), "Text Formatting", false);
      }

      ///#<summary>
      /// Overrideable method to update the sub plugin value
      ///#</summary>
      public override void SetSubPlugInsValue()
      {
          //Index of the subplugin corresponds to the order that was added using the AddSubPlugin method above.
          SubPlugIns[0].Value = (Value as EditDouble).Value;
          // Both lines use "as", so if Value is not an EditDouble the cast yields null and the
          // member access throws a NullReferenceException.
          SubPlugIns[1].Value = (Value as EditDouble).TextFormatting;
      }
    }
}
