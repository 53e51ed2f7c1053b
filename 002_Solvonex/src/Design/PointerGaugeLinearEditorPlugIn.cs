/*
 * Editor panel for one linear pointer; InitializeComponent in the designer part builds all of its
 * bound controls.
 */
namespace Solvonex.Design
{
    using System.ComponentModel;
    using System.Windows.Forms;


    [DesignerCategory("Form")]
    [ToolboxItem(false)]
    public partial class PointerGaugeLinearEditorPlugIn : PlugInStandard
    {
        public PointerGaugeLinearEditorPlugIn()
            : base()
        {
            InitializeComponent();
        }
    }
}
