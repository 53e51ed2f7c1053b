namespace Solvonex.Classes {

  using Solvonex.Design;

  /// <summary>
  /// Lets UITypeEditorGeneric obtain the editor plug-in and its title from a control, a sub-object
  /// or a collection.
  /// </summary>
  public interface ISupportUITypeEditor {
    PlugInStandard GetPlugIn();
    string GetPlugInTitle();
  }
}
