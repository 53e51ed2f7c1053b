namespace Solvonex.Classes {

  /// <summary>
  /// While DefaultReadBack is set, property getters return their raw (recorded) values instead of
  /// the ambient values they would otherwise inherit from the owner.
  /// </summary>
  public interface IPropertyDefaults {
    bool DefaultReadBack { get; set; }
  }
}
