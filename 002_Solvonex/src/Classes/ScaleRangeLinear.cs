/*
 * Stores the ends of a straight scale as Min and Span plus the Reverse flag, all designer-editable
 * through the same change pattern as the other settings classes. Max is derived and has no setter,
 * so moving the upper end means changing Span; changing Min shifts both ends and keeps the width.
 * No check keeps Span positive, so Max may equal or lie below Min.
 */
namespace Solvonex.Classes {

  using System.ComponentModel;

  using Solvonex.Design;

  /// <summary>
  /// The linear range interface.
  /// </summary>
  public interface IScaleRangeLinear : ISubClassBase {
  }

  /// <summary>
  /// The values Min to Max (Min + Span) of a straight scale. The scale display lays Min at the
  /// bottom end unless Reverse is set.
  /// </summary>
  [Description("")]
  public class ScaleRangeLinear : SubClassBase, IScaleRangeLinear {

    private double m_Min, m_Span;
    private bool m_Reverse;

    public ScaleRangeLinear() {
      this.DoCreate();
    }

    /// <summary>
    /// A new editor plug-in object is created on each call.
    /// </summary>
    protected override PlugInStandard GetPlugIn() {
      return new ScaleRangeLinearEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Scale Range";
    }

    private bool ShouldSerializeMin() { return PropertyShouldSerialize("Min"); }
    private void ResetMin() { PropertyReset("Min"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double Min {
      get { return m_Min; }
      // Setting Min also moves Max, since Max is computed from both fields.
      set { PropertyUpdateDefault("Min", value); if(m_Min != value) { m_Min = value; DoPropertyChange(this, "Min"); } }
    }

    private bool ShouldSerializeSpan() { return PropertyShouldSerialize("Span"); }
    private void ResetSpan() { PropertyReset("Span"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double Span {
      get { return m_Span; }
      set { PropertyUpdateDefault("Span", value); if(m_Span != value) { m_Span = value; DoPropertyChange(this, "Span"); } }
    }

    /// <summary>
    /// Min + Span.
    /// </summary>
    [Description("")]
    public double Max {
      // E.g. Min 4 and Span 20 give 24; Min 0 and Span -10 give -10, below Min.
      get { return m_Min + m_Span; }
    }

    private bool ShouldSerializeReverse() { return PropertyShouldSerialize("Reverse"); }
    private void ResetReverse() { PropertyReset("Reverse"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool Reverse {
      get { return m_Reverse; }
      // Reverse changes neither Min nor Span, only which end the display places Min at.
      set { PropertyUpdateDefault("Reverse", value); if(m_Reverse != value) { m_Reverse = value; DoPropertyChange(this, "Reverse"); } }
    }
  }
}
