namespace Solvonex.Design
{
  using System;
  using System.ComponentModel;

  using Solvonex.Classes;

  /// <summary>
  /// Collection editor of colour sections, whose pool holds one ColorSectionEditorPlugIn that
  /// edits every section.
  /// </summary>
  [DesignerCategory("code")]
  [ToolboxItem(false)]
  public class ColorSectionCollectionEditorPlugIn : PlugInCollection
  {
    public ColorSectionCollectionEditorPlugIn()
      : base()
    {
      this.Title = "Color Section Collection Editor";
    }

    protected override PlugInStandard[] CreatePlugInPool()
    {
      return new PlugInStandard[] { new ColorSectionEditorPlugIn() };
    }

    protected override Type[] Types
    {
      get { return new Type[] { typeof(ColorSection) }; }
    }

    /// <summary>
    /// Returns null for any object that is not a ColorSection.
    /// </summary>
    protected override PlugInStandard GetClassPlugIn(object value)
    {
      if (value is ColorSection) return PlugInPool[0];
      return null;
    }

    protected override int GetPlugInIndex(object value)
    {
      return 0;
    }
  }
}
