// Namespaces of the editor pages that files name only in a using directive (LabelEditorPlugIn.cs,
// SwitchPanelEditorPlugIn.cs, SegmentsLedBarEditorPlugIn.cs, the PointerGauge* pages). They hold no
// types; declaring them lets those usings compile.

namespace Solvonex.Design.Plugin.Controls
{
}

namespace Solvonex.Design.Plugin.PointerEditor
{
}

namespace Solvonex.Design.Plugin.BorderControlEditor
{
}

namespace Solvonex.Design.Controls
{
}

namespace Solvonex.Core.PlugIns
{
}
