namespace Solvonex.Design
{
  using System;
  using System.ComponentModel;

  using Solvonex.Classes;

  /// <summary>
  /// Collection editor of a discreet switch's positions, whose pool holds one
  /// ScaleDiscreetItemEditorPlugIn that edits every item.
  /// </summary>
  [DesignerCategory("code")]
  [ToolboxItem(false)]
  public class ScaleDiscreetItemCollectionEditorPlugIn : PlugInCollection
  {
    public ScaleDiscreetItemCollectionEditorPlugIn()
      : base()
    {
      this.Title = "Item Collection Editor";
    }

    protected override PlugInStandard[] CreatePlugInPool()
    {
      return new PlugInStandard[] { new ScaleDiscreetItemEditorPlugIn() };
    }

    protected override Type[] Types
    {
      get { return new Type[] { typeof(ScaleDiscreetItem) }; }
    }

    /// <summary>
    /// Returns null for any object that is not a ScaleDiscreetItem.
    /// </summary>
    protected override PlugInStandard GetClassPlugIn(object value)
    {
      if (value is ScaleDiscreetItem) return PlugInPool[0];
      return null;
    }

    protected override int GetPlugInIndex(object value)
    {
      return 0;
    }
  }
}
