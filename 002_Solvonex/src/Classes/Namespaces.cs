// Namespaces that files name only in a using directive (Classes/ComboBoxBase.cs, Classes/ModeComboBox.cs,
// Instrumentation/Standard/Slider.cs, Design/GaugeLinearEditorPlugIn.cs, Instrumentation/Standard/Sevensegmentcharacter.cs,
// Instrumentation/Standard/Sevensegmentclock.cs).
// They hold no types; declaring them lets those usings compile.

namespace Solvonex.Interfaces {
}

namespace Solvonex.Core {
}

namespace Solvonex.Drawing {
}

namespace Solvonex.Palette {
}

namespace Solvonex.Drawing.Text {
}

namespace Solvonex.Classes.FileHandling {
}

namespace Solvonex.Constants {
}

namespace Solvonex.Util {
}

// Named only in usings of Design/SwitchPanelPanelEditorPlugIn.cs. Code inside namespace Solvonex.Classes
// must therefore write Solvonex.Design.X, never Design.X.
namespace Solvonex.Classes.Design {
}

namespace Solvonex.Classes.Props {
}
