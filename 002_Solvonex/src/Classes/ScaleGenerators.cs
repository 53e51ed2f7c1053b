/*
 * Holds the settings of two tick generators as designer-editable properties; the classes store
 * values only and compute no ticks themselves. Every property follows one pattern: the setter
 * first hands the value to PropertyUpdateDefault, then, only when it differs from the stored
 * field, stores it and raises DoPropertyChange with the property's name, so assigning the same
 * value again raises no change. The ShouldSerialize and Reset pairs are found by the designer
 * through their name convention and delegate to base helpers keyed by the property-name string,
 * which must match the property name exactly.
 */
namespace Solvonex.Classes {

  using System.ComponentModel;

  /// <summary>
  /// Settings of the automatic tick generator: major ticks every DesiredIncrement, or, when that is
  /// 0, at the smallest 1-2-5 step whose labels stay MinTextSpacing label sizes apart; MinorCount
  /// minor ticks between majors, and a mid tick halfway between majors when MidIncluded.
  /// </summary>
  [Description("")]
  public class ScaleGeneratorAuto : SubClassBase {

    /// <summary>
    /// Neither field is range-checked here: a negative increment or spacing is stored as given.
    /// </summary>
    private double m_DesiredIncrement, m_MinTextSpacing;
    private int m_MinorCount;
    private bool m_MidIncluded;

    /// <summary>
    /// The constructor does nothing beyond DoCreate, so any starting values come from there.
    /// </summary>
    public ScaleGeneratorAuto() {
      this.DoCreate();
    }

    /// <summary>
    /// The designer finds these methods by name even though they are private, so renaming the
    /// property without renaming them silently breaks persistence and reset.
    /// </summary>
    private bool ShouldSerializeDesiredIncrement() { return PropertyShouldSerialize("DesiredIncrement"); }
    private void ResetDesiredIncrement() { PropertyReset("DesiredIncrement"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double DesiredIncrement {
      get { return m_DesiredIncrement; }
      // PropertyUpdateDefault runs before the equality test, so it sees every assignment,
      // unchanged ones included.
      set { PropertyUpdateDefault("DesiredIncrement", value); if(m_DesiredIncrement != value) { m_DesiredIncrement = value; DoPropertyChange(this, "DesiredIncrement"); } }
    }

    private bool ShouldSerializeMinTextSpacing() { return PropertyShouldSerialize("MinTextSpacing"); }
    private void ResetMinTextSpacing() { PropertyReset("MinTextSpacing"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double MinTextSpacing {
      get { return m_MinTextSpacing; }
      set { PropertyUpdateDefault("MinTextSpacing", value); if(m_MinTextSpacing != value) { m_MinTextSpacing = value; DoPropertyChange(this, "MinTextSpacing"); } }
    }

    private bool ShouldSerializeMinorCount() { return PropertyShouldSerialize("MinorCount"); }
    private void ResetMinorCount() { PropertyReset("MinorCount"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int MinorCount {
      get { return m_MinorCount; }
      // Zero or negative counts are stored unchanged; no clamping happens in this class.
      set { PropertyUpdateDefault("MinorCount", value); if(m_MinorCount != value) { m_MinorCount = value; DoPropertyChange(this, "MinorCount"); } }
    }

    private bool ShouldSerializeMidIncluded() { return PropertyShouldSerialize("MidIncluded"); }
    private void ResetMidIncluded() { PropertyReset("MidIncluded"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool MidIncluded {
      get { return m_MidIncluded; }
      set { PropertyUpdateDefault("MidIncluded", value); if(m_MidIncluded != value) { m_MidIncluded = value; DoPropertyChange(this, "MidIncluded"); } }
    }
  }

  /// <summary>
  /// Settings of the fixed tick generator: MajorCount major ticks spread evenly from Min to Max,
  /// MinorCount minor ticks between majors, and a mid tick halfway between majors when MidIncluded.
  /// </summary>
  [Description("")]
  public class ScaleGeneratorFixed : SubClassBase {

    /// <summary>
    /// MajorCount is not validated here, so counts below two reach whatever reads them as given.
    /// </summary>
    private int m_MajorCount, m_MinorCount;
    private bool m_MidIncluded;

    public ScaleGeneratorFixed() {
      this.DoCreate();
    }

    private bool ShouldSerializeMajorCount() { return PropertyShouldSerialize("MajorCount"); }
    private void ResetMajorCount() { PropertyReset("MajorCount"); }
    /// <summary>
    /// RefreshProperties.All makes the property grid re-read every property after this one is
    /// edited.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int MajorCount {
      get { return m_MajorCount; }
      set { PropertyUpdateDefault("MajorCount", value); if(m_MajorCount != value) { m_MajorCount = value; DoPropertyChange(this, "MajorCount"); } }
    }

    private bool ShouldSerializeMinorCount() { return PropertyShouldSerialize("MinorCount"); }
    private void ResetMinorCount() { PropertyReset("MinorCount"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int MinorCount {
      get { return m_MinorCount; }
      set { PropertyUpdateDefault("MinorCount", value); if(m_MinorCount != value) { m_MinorCount = value; DoPropertyChange(this, "MinorCount"); } }
    }

    private bool ShouldSerializeMidIncluded() { return PropertyShouldSerialize("MidIncluded"); }
    private void ResetMidIncluded() { PropertyReset("MidIncluded"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool MidIncluded {
      get { return m_MidIncluded; }
      set { PropertyUpdateDefault("MidIncluded", value); if(m_MidIncluded != value) { m_MidIncluded = value; DoPropertyChange(this, "MidIncluded"); } }
    }
  }
}
