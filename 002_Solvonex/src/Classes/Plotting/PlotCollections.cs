/*
 * Typed lists for a plot's channels, data cursors, data views, labels, legends and X and Y axes,
 * each built on CollectionBase with the owning control passed to the base constructor. Add appends
 * at the end, so index order is the order items were added. Each indexer is read-only and casts
 * the stored entry with `as`, so an entry of another type reads as null rather than throwing.
 */
namespace Solvonex.Classes {

  using System.ComponentModel;

  #region PlotChannelCollection

  /// <summary>
  /// The channels of a Plot, in the order they were added. Clear removes them with their data.
  /// </summary>
  public class PlotChannelCollection : CollectionBase {

    public PlotChannelCollection(IControlBase controlBase) : base(controlBase) {
    }

    /// <summary>
    /// Hides the base indexer with one typed to PlotChannelTrace, so callers need no cast.
    /// </summary>
    public new PlotChannelTrace this[int index] {
      get { return List[index] as PlotChannelTrace; }
    }

    public void Add(PlotChannelTrace value) {
      List.Add(value);
    }

    /// <summary>
    /// A channel's index here is its place in Channels, the place its automatic colour is chosen by
    /// when its Color is Empty.
    /// </summary>
    internal int IndexOf(PlotChannelTrace value) {
      return List.IndexOf(value);
    }
  }

  #endregion

  #region PlotDataCursorCollection

  public class PlotDataCursorCollection : CollectionBase {

    public PlotDataCursorCollection(IControlBase controlBase) : base(controlBase) {
    }

    public new PlotDataCursorXY this[int index] {
      get { return List[index] as PlotDataCursorXY; }
    }

    public void Add(PlotDataCursorXY value) {
      List.Add(value);
    }
  }

  #endregion

  #region PlotDataViewCollection

  public class PlotDataViewCollection : CollectionBase {

    public PlotDataViewCollection(IControlBase controlBase) : base(controlBase) {
    }

    public new PlotDataView this[int index] {
      get { return List[index] as PlotDataView; }
    }

    public void Add(PlotDataView value) {
      List.Add(value);
    }
  }

  #endregion

  #region PlotLabelCollection

  public class PlotLabelCollection : CollectionBase {

    public PlotLabelCollection(IControlBase controlBase) : base(controlBase) {
    }

    public new PlotLabelBasic this[int index] {
      get { return List[index] as PlotLabelBasic; }
    }

    public void Add(PlotLabelBasic value) {
      List.Add(value);
    }
  }

  #endregion

  #region PlotLegendCollection

  public class PlotLegendCollection : CollectionBase {

    public PlotLegendCollection(IControlBase controlBase) : base(controlBase) {
    }

    public new PlotLegendBasic this[int index] {
      get { return List[index] as PlotLegendBasic; }
    }

    public void Add(PlotLegendBasic value) {
      List.Add(value);
    }
  }

  #endregion

  #region PlotXAxisCollection

  public class PlotXAxisCollection : CollectionBase {

    public PlotXAxisCollection(IControlBase controlBase) : base(controlBase) {
    }

    /// <summary>
    /// Entry 0 is the plot's first X axis, the one traces draw against and data cursors read values
    /// from.
    /// </summary>
    public new PlotXAxis this[int index] {
      get { return List[index] as PlotXAxis; }
    }

    public void Add(PlotXAxis value) {
      List.Add(value);
    }
  }

  #endregion

  #region PlotYAxisCollection

  public class PlotYAxisCollection : CollectionBase {

    public PlotYAxisCollection(IControlBase controlBase) : base(controlBase) {
    }

    /// <summary>
    /// Entry 0 is the plot's first Y axis, paired with X axis 0 for traces and cursor hints.
    /// </summary>
    public new PlotYAxis this[int index] {
      get { return List[index] as PlotYAxis; }
    }

    public void Add(PlotYAxis value) {
      List.Add(value);
    }
  }

  #endregion
}
