namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;

  /// <summary>
  /// A coloured band of a scale from Start to Stop (values).
  /// </summary>
  [Description(""), TypeConverter(typeof(CollectionItemConverter))]
  public class ColorSection : SubClassBase {

    private double m_Start, m_Stop;

    public ColorSection() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      Color = Color.Red;
    }

    protected override PlugInStandard GetPlugIn() {
      return new ColorSectionEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Color Section";
    }

    private bool ShouldSerializeStart() { return PropertyShouldSerialize("Start"); }
    private void ResetStart() { PropertyReset("Start"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double Start {
      get { return m_Start; }
      set { PropertyUpdateDefault("Start", value); if(m_Start != value) { m_Start = value; DoPropertyChange(this, "Start"); } }
    }

    private bool ShouldSerializeStop() { return PropertyShouldSerialize("Stop"); }
    private void ResetStop() { PropertyReset("Stop"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double Stop {
      get { return m_Stop; }
      set { PropertyUpdateDefault("Stop", value); if(m_Stop != value) { m_Stop = value; DoPropertyChange(this, "Stop"); } }
    }
  }

  /// <summary>
  /// The colour sections of a control.
  /// </summary>
  public class ColorSectionCollection : CollectionBase {

    public ColorSectionCollection(IControlBase controlBase) : base(controlBase) {
    }

    protected override PlugInStandard GetPlugIn() {
      return new ColorSectionCollectionEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Color Sections";
    }

    public new ColorSection this[int index] {
      get { return List[index] as ColorSection; }
      set { List[index] = value; }
    }

    public void Add(ColorSection value) {
      List.Add(value);
    }

    /// <summary>
    /// The colour of the first visible section from whose Start up to (not including) its Stop the
    /// value lies, or defaultColor when none holds it.
    /// </summary>
    public Color GetColor(double value, Color defaultColor) {
      foreach(ColorSection S in List)
        if(S.Visible && value >= System.Math.Min(S.Start, S.Stop) && value < System.Math.Max(S.Start, S.Stop))
          return S.Color;
      return defaultColor;
    }
  }
}
