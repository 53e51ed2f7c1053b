namespace Solvonex.Classes {

  /// <summary>
  /// A sub-object of a control. The owner hands itself over as ControlBase and AmbientOwner when the
  /// sub-object is added, and asks it through ShouldSerialize and ResetToDefault whether it differs
  /// from its recorded defaults.
  /// </summary>
  public interface ISubClassBase {
    IControlBase ControlBase { set; }
    IAmbientOwner AmbientOwner { set; }
    bool ShouldSerialize();
    void ResetToDefault();
  }
}
