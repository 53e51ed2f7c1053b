namespace Solvonex.Classes {

  using System.ComponentModel;

  using Solvonex.Types;

  /// <summary>
  /// A minor tick: a line of Length and Thickness in Color. Major ticks span the band the scale
  /// display lays out (TickMajor.Length wide); Alignment places a shorter tick at the band's inner
  /// (near) edge, in its centre, or at its outer (far) edge.
  /// </summary>
  [Description("")]
  public class ScaleTickMinor : SubClassBase {

    private int m_Length, m_Thickness;
    private AlignmentStyle m_Alignment;

    public ScaleTickMinor() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      Thickness = 1;
    }

    private bool ShouldSerializeLength() { return PropertyShouldSerialize("Length"); }
    private void ResetLength() { PropertyReset("Length"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Length {
      get { return m_Length; }
      set { PropertyUpdateDefault("Length", value); if(m_Length != value) { m_Length = value; DoPropertyChange(this, "Length"); } }
    }

    private bool ShouldSerializeThickness() { return PropertyShouldSerialize("Thickness"); }
    private void ResetThickness() { PropertyReset("Thickness"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Thickness {
      get { return m_Thickness; }
      set { PropertyUpdateDefault("Thickness", value); if(m_Thickness != value) { m_Thickness = value; DoPropertyChange(this, "Thickness"); } }
    }

    private bool ShouldSerializeAlignment() { return PropertyShouldSerialize("Alignment"); }
    private void ResetAlignment() { PropertyReset("Alignment"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public AlignmentStyle Alignment {
      get { return m_Alignment; }
      set { PropertyUpdateDefault("Alignment", value); if(m_Alignment != value) { m_Alignment = value; DoPropertyChange(this, "Alignment"); } }
    }
  }

  /// <summary>
  /// A major tick: a minor tick with a label in Font and ForeColor (null and Empty follow the
  /// control), TextMargin pixels beyond the band, shown when TextVisible.
  /// </summary>
  [Description("")]
  public class ScaleTickMajor : ScaleTickMinor {

    private int m_TextMargin;
    private bool m_TextVisible;

    protected override void SetDefaults() {
      base.SetDefaults();
      TextVisible = true;
    }

    private bool ShouldSerializeTextMargin() { return PropertyShouldSerialize("TextMargin"); }
    private void ResetTextMargin() { PropertyReset("TextMargin"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int TextMargin {
      get { return m_TextMargin; }
      set { PropertyUpdateDefault("TextMargin", value); if(m_TextMargin != value) { m_TextMargin = value; DoPropertyChange(this, "TextMargin"); } }
    }

    private bool ShouldSerializeTextVisible() { return PropertyShouldSerialize("TextVisible"); }
    private void ResetTextVisible() { PropertyReset("TextVisible"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool TextVisible {
      get { return m_TextVisible; }
      set { PropertyUpdateDefault("TextVisible", value); if(m_TextVisible != value) { m_TextVisible = value; DoPropertyChange(this, "TextVisible"); } }
    }
  }

  /// <summary>
  /// The tick halfway between two majors, labelled like a major tick.
  /// </summary>
  [Description("")]
  public class ScaleTickMid : ScaleTickMajor {
  }
}
