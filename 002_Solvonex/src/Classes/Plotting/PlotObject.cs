namespace Solvonex.Classes {

  using System.ComponentModel;

  using Solvonex.Instrumentation.Plotting;

  #region PlotObject

  /// <summary>
  /// Base of every part of a Plot (channel, axis, data view, label, legend, data cursor). Name
  /// identifies the part; TitleText is its caption where the plot lists it (a channel's entry in
  /// the legend). A part learns its plot when it is added to one of the plot's collections.
  /// </summary>
  public abstract class PlotObject : SubClassBase {

    private string m_Name, m_TitleText;

    protected override void SetDefaults() {
      base.SetDefaults();
      this.Name = "";
      this.TitleText = "";
    }

    /// <summary>
    /// The plot whose collection holds this part; null before it is added or after it is removed.
    /// </summary>
    [Browsable(false)]
    protected Plot Plot {
      get {
        if(this.ControlBase == null)
          return null;
        return this.ControlBase.Control as Plot;
      }
    }

    #region Name

    private bool ShouldSerializeName() {
      return PropertyShouldSerialize("Name");
    }

    private void ResetName() {
      PropertyReset("Name");
    }

    [Description(""), Category("Solvonex")]
    public string Name {
      get { return m_Name; }
      set {
        PropertyUpdateDefault("Name", value);
        if(m_Name != value) {
          m_Name = value;
          DoPropertyChange(this, "Name");
        }
      }
    }

    #endregion

    #region TitleText

    private bool ShouldSerializeTitleText() {
      return PropertyShouldSerialize("TitleText");
    }

    private void ResetTitleText() {
      PropertyReset("TitleText");
    }

    [Description(""), Category("Solvonex")]
    public string TitleText {
      get { return m_TitleText; }
      set {
        PropertyUpdateDefault("TitleText", value);
        if(m_TitleText != value) {
          m_TitleText = value;
          DoPropertyChange(this, "TitleText");
        }
      }
    }

    #endregion
  }

  #endregion

  #region PlotDockObject

  /// <summary>
  /// A part that takes a band along one side of the plot: labels dock at the top, legends at the
  /// right, X axes at the bottom, Y axes at the left, and the data view fills what is left. Parts
  /// on the same side are placed from the edge inwards by DockOrder.
  /// </summary>
  public abstract class PlotDockObject : PlotObject {

    private int m_DockOrder;

    private bool ShouldSerializeDockOrder() {
      return PropertyShouldSerialize("DockOrder");
    }

    private void ResetDockOrder() {
      PropertyReset("DockOrder");
    }

    [Description(""), Category("Solvonex")]
    public int DockOrder {
      get { return m_DockOrder; }
      set {
        PropertyUpdateDefault("DockOrder", value);
        if(m_DockOrder != value) {
          m_DockOrder = value;
          DoPropertyChange(this, "DockOrder");
        }
      }
    }
  }

  #endregion
}
