namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;

  /// <summary>
  /// Base of the multi-digit seven-segment displays: the Segment glyph shared by every cell, the
  /// Outline round the cells and the DigitSpacing between them. The outline's thickness is kept
  /// free round the inner area, so DoPaint lays the cells out inside it.
  /// </summary>
  [ToolboxItem(false), DesignerCategory("code")]
  public abstract class SevenSegmentBase : ControlBase {

    private Segment7 m_Segment;
    private Outline m_Outline;
    private int m_DigitSpacing;

    /// <summary>
    /// Derived classes call this first and then add their own Value.
    /// </summary>
    protected override void CreateObjects() {
      base.CreateObjects();

      m_Segment = new Segment7();
      AddSubClass(Segment);

      m_Outline = new Outline();
      AddSubClass(Outline);
    }

    /// <summary>
    /// Lime segments with dim lime off segments on black, as SevenSegmentCharacter has them, two
    /// pixels apart.
    /// </summary>
    protected override void SetDefaults() {
      base.SetDefaults();
      BackColor = Color.Black;
      DigitSpacing = 2;
      Segment.ColorOffAuto = true;
      Segment.ColorOn = Color.Lime;
      Segment.ColorOff = PaintArgs.ToOffColor(Color.Lime);
      Segment.Size = 1;
      Segment.Separation = 1;
      Segment.ShowOffSegments = true;
    }

    protected override int SpecialOffset {
      get { return Outline.Thickness; }
    }

    #region Properties

    private bool ShouldSerializeSegment() {
      return ((ISubClassBase)Segment).ShouldSerialize();
    }

    private void ResetSegment() {
      ((ISubClassBase)Segment).ResetToDefault();
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    [Category("Solvonex")]
    [Description("Seven Segment properties")]
    public Segment7 Segment {
      get { return m_Segment; }
    }

    private bool ShouldSerializeOutline() {
      return ((ISubClassBase)Outline).ShouldSerialize();
    }

    private void ResetOutline() {
      ((ISubClassBase)Outline).ResetToDefault();
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    [Category("Solvonex")]
    [Description("Outline properties")]
    public Outline Outline {
      get { return m_Outline; }
    }

    private bool ShouldSerializeDigitSpacing() {
      return PropertyShouldSerialize("DigitSpacing");
    }

    private void ResetDigitSpacing() {
      PropertyReset("DigitSpacing");
    }

    /// <summary>
    /// The gap in pixels between neighbouring cells.
    /// </summary>
    [RefreshProperties(RefreshProperties.All)]
    [Category("Solvonex")]
    [Description("Specifies the spacing in pixels between the digits.")]
    public int DigitSpacing {
      get { return m_DigitSpacing; }
      set {
        PropertyUpdateDefault("DigitSpacing", value);
        if(DigitSpacing != value) {
          m_DigitSpacing = value;
          DoPropertyChange(this, "DigitSpacing");
        }
      }
    }

    #endregion
  }
}
