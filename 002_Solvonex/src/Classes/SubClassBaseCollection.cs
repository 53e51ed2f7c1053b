namespace Solvonex.Classes {

  /// <summary>
  /// The sub-objects a control has registered through AddSubClass.
  /// </summary>
  public class SubClassBaseCollection : System.Collections.CollectionBase {

    public void Add(ISubClassBase value) {
      List.Add(value);
    }

    public ISubClassBase this[int index] {
      get { return (ISubClassBase)List[index]; }
    }
  }
}
