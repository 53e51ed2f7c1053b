namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// The thermometer pointer interface: the geometry the thermometer lays its tube, bulb and scale
  /// out with.
  /// </summary>
  public interface IPointerThermometer : ISubClassBase {
    /// <summary>
    /// The width of tube and bulb together, that is the wider of the two.
    /// </summary>
    float TotalWidth { get; }
    /// <summary>
    /// The x of the tube's right edge, from the pointer's left edge.
    /// </summary>
    float TubeRight { get; }
  }

  /// <summary>
  /// The liquid column of a thermometer: a tube TubeWidth wide ending in a bulb BulbWidth wide.
  /// The liquid is drawn in ForeColor, the empty tube in BackColor (the control's when unset), and
  /// Alignment places the pointer and its scale in the control. The thermometer draws them itself.
  /// </summary>
  [Description("")]
  public class PointerThermometer : SubClassBase, IPointerThermometer {

    private int m_BulbWidth, m_TubeWidth;
    private AlignmentSide m_Alignment;

    public PointerThermometer() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new PointerThermometerEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Pointer";
    }

    float IPointerThermometer.TotalWidth {
      get { return Math.Max(BulbWidth, TubeWidth); }
    }

    /// <summary>
    /// The tube is centred on the pointer, e.g. bulb 24 and tube 12 give 12 + 6 = 18.
    /// </summary>
    float IPointerThermometer.TubeRight {
      get { return (Math.Max(BulbWidth, TubeWidth) + TubeWidth) / 2f; }
    }

    private bool ShouldSerializeBulbWidth() { return PropertyShouldSerialize("BulbWidth"); }
    private void ResetBulbWidth() { PropertyReset("BulbWidth"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int BulbWidth {
      get { return m_BulbWidth; }
      set { PropertyUpdateDefault("BulbWidth", value); if(m_BulbWidth != value) { m_BulbWidth = value; DoPropertyChange(this, "BulbWidth"); } }
    }

    private bool ShouldSerializeTubeWidth() { return PropertyShouldSerialize("TubeWidth"); }
    private void ResetTubeWidth() { PropertyReset("TubeWidth"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int TubeWidth {
      get { return m_TubeWidth; }
      set { PropertyUpdateDefault("TubeWidth", value); if(m_TubeWidth != value) { m_TubeWidth = value; DoPropertyChange(this, "TubeWidth"); } }
    }

    private bool ShouldSerializeAlignment() { return PropertyShouldSerialize("Alignment"); }
    private void ResetAlignment() { PropertyReset("Alignment"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public AlignmentSide Alignment {
      get { return m_Alignment; }
      set { PropertyUpdateDefault("Alignment", value); if(m_Alignment != value) { m_Alignment = value; DoPropertyChange(this, "Alignment"); } }
    }
  }
}
