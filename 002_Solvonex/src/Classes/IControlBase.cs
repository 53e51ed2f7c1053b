namespace Solvonex.Classes {

  using System.Drawing;
  using System.Windows.Forms;

  /// <summary>
  /// What sub-objects and collections see of the control that owns them. Sub-objects forward their
  /// property changes through DoPropertyChange, and read the owner's state while they record their
  /// defaults.
  /// </summary>
  public interface IControlBase {
    bool FreezeAutoSize { get; set; }
    Control Control { get; }
    Color BackColor { get; }
    bool Creating { get; }
    bool SettingDefaults { get; }
    void SetComponentDefaults();
    void ForceDesignerChange();
    void DoAutoSize();
    void DoAutoSizeSpecialOffset(int specialOffset);
    void DoPropertyChange(object sender, string propertyName);
  }
}
