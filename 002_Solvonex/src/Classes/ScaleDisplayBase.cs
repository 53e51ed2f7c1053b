// The tests read the generated ticks (m_Ticks).
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Solvonex.Tests")]

namespace Solvonex.Classes {

  using System;
  using System.Collections.Generic;
  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Types;

  /// <summary>
  /// A tick laid out by Generate: its value, the tick settings it is drawn with, and its label
  /// (null when it has none) with the label's size, centre and turn in degrees.
  /// </summary>
  internal class ScaleTickItem {
    public double Value;
    /// <summary>
    /// Typed as the minor settings because TickMajor and TickMid are passed in as that type;
    /// AddTick finds label settings by casting back to ScaleTickMajor.
    /// </summary>
    public ScaleTickMinor Tick;
    public string Text;
    /// <summary>
    /// Measured by AddTick with the major font; TextCenter and TextRotation are left for the
    /// display's Generate to set.
    /// </summary>
    public SizeF TextSize;
    public PointF TextCenter;
    public float TextRotation;
  }

  /// <summary>
  /// What the angular and the linear scale displays share: the settings, and the generation of the
  /// ticks and their labels over a range. Generate of each display calls GenerateTicks and then
  /// lays the ticks out along its arc or line.
  /// </summary>
  [Description("")]
  public abstract class ScaleDisplayBase : SubClassBase, IScaleDisplay {

    private ScaleGeneratorAuto m_GeneratorAuto;
    private ScaleGeneratorFixed m_GeneratorFixed;
    private ScaleTickMajor m_TickMajor;
    private ScaleTickMid m_TickMid;
    private ScaleTickMinor m_TickMinor;
    private TextFormatDoubleAll m_TextFormatting;
    private ScaleGeneratorStyle m_GeneratorStyle;
    private double m_StartRefValue, m_TextWidthMinValue;
    private bool m_StartRefEnabled, m_TextWidthMinAuto, m_LineInnerVisible, m_LineOuterVisible;
    private int m_Margin;

    /// <summary>
    /// Cleared and refilled by every GenerateTicks, so a display's Draw shows only what the last
    /// Generate left here. Values are ascending, except that a separately added mid follows its
    /// interval's minors.
    /// </summary>
    internal List<ScaleTickItem> m_Ticks = new List<ScaleTickItem>();

    protected override void CreateObjects() {
      m_GeneratorAuto = new ScaleGeneratorAuto();
      AddSubClass(m_GeneratorAuto);
      m_GeneratorFixed = new ScaleGeneratorFixed();
      AddSubClass(m_GeneratorFixed);
      m_TickMajor = new ScaleTickMajor();
      AddSubClass(m_TickMajor);
      m_TickMid = new ScaleTickMid();
      AddSubClass(m_TickMid);
      m_TickMinor = new ScaleTickMinor();
      AddSubClass(m_TickMinor);
      m_TextFormatting = new TextFormatDoubleAll();
      AddSubClass(m_TextFormatting);
    }

    #region Generation

    /// <summary>
    /// Must run before Draw, because Draw uses only the ticks, label sizes and label positions that
    /// Generate stored.
    /// </summary>
    public abstract void Generate(PaintArgs p);

    public abstract void Draw(PaintArgs p);

    protected abstract double RangeMin { get; }

    protected abstract double RangeMax { get; }

    /// <summary>
    /// The room a label takes along the scale, from its width and height.
    /// </summary>
    protected abstract float TextExtent(SizeF size);

    /// <summary>
    /// The value limited to Min..Max of the range.
    /// </summary>
    public double ValueClamped(double value) {
      // E.g. with 0..100, -5 gives 0, 120 gives 100 and 50 stays; NaN fails both tests and is
      // returned unchanged.
      if(value < RangeMin)
        return RangeMin;
      if(value > RangeMax)
        return RangeMax;
      return value;
    }

    /// <summary>
    /// Fills m_Ticks with the major, mid and minor ticks from min to max. The fixed generator
    /// spreads MajorCount majors evenly from min; the automatic one puts majors on the multiples of
    /// its increment counted from StartRefValue (from 0 unless StartRefEnabled), e.g. 4 to 24 with
    /// increment 2 gives 4, 6, ... 24, and MinorCount minors between majors also before the first
    /// and after the last major. pixelsPerUnit (pixels along the labels per value unit) lets the
    /// automatic generator choose an increment whose labels do not crowd.
    /// </summary>
    protected void GenerateTicks(Graphics g, double min, double max, double pixelsPerUnit) {
      // Cleared first so that a range rejected below leaves no ticks, rather than the previous
      // layout's ticks.
      m_Ticks.Clear();
      // Written as !(max > min) so that equal bounds and NaN bounds both return with an empty
      // list.
      if(!(max > min))
        return;
      double Increment, First;
      int MinorCount;
      bool Mid;
      if(GeneratorStyle == ScaleGeneratorStyle.Fixed) {
        // E.g. MajorCount 5 over 0..100 gives 25, with majors at 0, 25, 50, 75 and 100. Math.Max
        // keeps a count of 1 or less from dividing by zero or a negative number; the increment
        // then equals the span, so the majors are min and max.
        Increment = (max - min) / Math.Max(1, GeneratorFixed.MajorCount - 1);
        First = min;
        MinorCount = GeneratorFixed.MinorCount;
        Mid = GeneratorFixed.MidIncluded;
      }
      else {
        // A DesiredIncrement above zero is used as given; zero or less lets AutoIncrement choose
        // one from the label sizes.
        Increment = GeneratorAuto.DesiredIncrement;
        if(Increment <= 0)
          Increment = AutoIncrement(g, min, max, pixelsPerUnit);
        double Reference = StartRefEnabled ? StartRefValue : 0;
        // The smallest multiple of Increment from Reference that is not below min: reference 0,
        // min 3.5 and increment 2 give ceil(1.75) = 2, so 4; reference 1 gives 1 + 2 * 2 = 5. The
        // 1E-9 stops a quotient such as 2.0000000001 from rounding up a whole step.
        First = Reference + Math.Ceiling((min - Reference) / Increment - 1E-9) * Increment;
        MinorCount = GeneratorAuto.MinorCount;
        Mid = GeneratorAuto.MidIncluded;
      }
      // Widened by a billionth of an increment so that minors and mids landing on min or max
      // through rounding are still kept.
      double Low = min - Increment * 1E-9, High = max + Increment * 1E-9;
      // The majors after First that still fit under max, e.g. 4 to 24 with increment 2 gives 10,
      // so 11 majors in all. If First lies beyond max, Steps is -1 and only the i = -1 pass runs,
      // giving no majors.
      int Steps = (int)Math.Floor((max - First) / Increment + 1E-9);
      // The pass for i = -1 adds no major, only those minors before First that fall inside
      // Low..High. E.g. First 4, increment 2 and MinorCount 3 try 2.5, 3 and 3.5 against min 3.5
      // and keep 3.5; the last pass likewise supplies the minors after the last major.
      for(int i = -1; i <= Steps; i++) {
        double Major = First + i * Increment;
        if(i >= 0)
          AddTick(g, Major, TickMajor);
        for(int j = 1; j <= MinorCount; j++) {
          // Minors split each interval into MinorCount + 1 equal parts. With an odd MinorCount and
          // Mid set, the middle one (2j = MinorCount + 1, e.g. j = 2 of 3) is drawn with TickMid
          // instead.
          double Value = Major + j * Increment / (MinorCount + 1);
          if(Value >= Low && Value <= High)
            AddTick(g, Value, (Mid && 2 * j == MinorCount + 1) ? TickMid : TickMinor);
        }
        // With an even MinorCount no minor falls halfway, so the mid tick is added there
        // separately; MinorCount 0 counts as even and gives a lone mid.
        if(Mid && MinorCount % 2 == 0 && Major + Increment / 2 >= Low && Major + Increment / 2 <= High)
          AddTick(g, Major + Increment / 2, TickMid);
      }
    }

    private void AddTick(Graphics g, double value, ScaleTickMinor tick) {
      ScaleTickItem T = new ScaleTickItem();
      // Rounding to 12 places strips noise such as 0.1 * 3 = 0.30000000000000004 before the value
      // is stored and formatted.
      T.Value = Math.Round(value, 12);
      T.Tick = tick;
      ScaleTickMajor M = tick as ScaleTickMajor;
      // Only settings that are a ScaleTickMajor with TextVisible get a label; all other ticks keep
      // Text null, which the displays test to skip the label.
      if(M != null && M.TextVisible) {
        T.Text = TextFormatting.GetText(T.Value);
        T.TextSize = g.MeasureString(T.Text, M.Font);
      }
      m_Ticks.Add(T);
    }

    /// <summary>
    /// The smallest 1-2-5 step (..., 0.5, 1, 2, 5, 10, ...) at which neighbouring major labels are
    /// (1 + MinTextSpacing) label extents apart, or the first step not below the span.
    /// </summary>
    private double AutoIncrement(Graphics g, double min, double max, double pixelsPerUnit) {
      // The labels of both ends are measured, and the larger width and height stand in for the
      // size of every major label.
      SizeF A = g.MeasureString(TextFormatting.GetText(min), TickMajor.Font);
      SizeF B = g.MeasureString(TextFormatting.GetText(max), TickMajor.Font);
      // TextExtent turns that size into room along the scale, e.g. extent 20 and MinTextSpacing
      // 0.5 need 30 pixels between majors.
      double Needed = TextExtent(new SizeF(Math.Max(A.Width, B.Width), Math.Max(A.Height, B.Height))) * (1 + GeneratorAuto.MinTextSpacing);
      // Candidates start three decades below the span, e.g. span 100 gives log10 = 2, so 0.1.
      double Step = Math.Pow(10, Math.Floor(Math.Log10(max - min)) - 3);
      for(int k = 0; ; k++) {
        // k / 3 is integer division, so k = 0, 1, 2, 3, 4 gives 0.1, 0.2, 0.5, 1, 2.
        double Increment = Step * new int[] { 1, 2, 5 }[k % 3] * Math.Pow(10, k / 3);
        // E.g. with 3 pixels per unit and 30 needed, 5 gives 15 and 10 gives 30, so 10 is chosen.
        // The span test ends the loop even when pixelsPerUnit is 0; for span 100 that is at 100.
        if(Increment * pixelsPerUnit >= Needed || Increment >= max - min)
          return Increment;
      }
    }

    #endregion

    #region Properties

    /// <summary>
    /// The sub-object decides for itself whether it serializes and how it resets.
    /// </summary>
    private bool ShouldSerializeGeneratorAuto() { return ((ISubClassBase)GeneratorAuto).ShouldSerialize(); }
    private void ResetGeneratorAuto() { ((ISubClassBase)GeneratorAuto).ResetToDefault(); }
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ScaleGeneratorAuto GeneratorAuto {
      get { return m_GeneratorAuto; }
    }

    private bool ShouldSerializeGeneratorFixed() { return ((ISubClassBase)GeneratorFixed).ShouldSerialize(); }
    private void ResetGeneratorFixed() { ((ISubClassBase)GeneratorFixed).ResetToDefault(); }
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ScaleGeneratorFixed GeneratorFixed {
      get { return m_GeneratorFixed; }
    }

    private bool ShouldSerializeTickMajor() { return ((ISubClassBase)TickMajor).ShouldSerialize(); }
    private void ResetTickMajor() { ((ISubClassBase)TickMajor).ResetToDefault(); }
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ScaleTickMajor TickMajor {
      get { return m_TickMajor; }
    }

    private bool ShouldSerializeTickMid() { return ((ISubClassBase)TickMid).ShouldSerialize(); }
    private void ResetTickMid() { ((ISubClassBase)TickMid).ResetToDefault(); }
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ScaleTickMid TickMid {
      get { return m_TickMid; }
    }

    private bool ShouldSerializeTickMinor() { return ((ISubClassBase)TickMinor).ShouldSerialize(); }
    private void ResetTickMinor() { ((ISubClassBase)TickMinor).ResetToDefault(); }
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ScaleTickMinor TickMinor {
      get { return m_TickMinor; }
    }

    private bool ShouldSerializeTextFormatting() { return ((ISubClassBase)TextFormatting).ShouldSerialize(); }
    private void ResetTextFormatting() { ((ISubClassBase)TextFormatting).ResetToDefault(); }
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public TextFormatDoubleAll TextFormatting {
      get { return m_TextFormatting; }
    }

    private bool ShouldSerializeGeneratorStyle() { return PropertyShouldSerialize("GeneratorStyle"); }
    private void ResetGeneratorStyle() { PropertyReset("GeneratorStyle"); }
    /// <summary>
    /// Fixed selects the fixed generator; every other value takes the automatic branch of
    /// GenerateTicks.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public ScaleGeneratorStyle GeneratorStyle {
      get { return m_GeneratorStyle; }
      // Every value goes to PropertyUpdateDefault before the comparison, and DoPropertyChange is
      // raised only when the value changes.
      set { PropertyUpdateDefault("GeneratorStyle", value); if(m_GeneratorStyle != value) { m_GeneratorStyle = value; DoPropertyChange(this, "GeneratorStyle"); } }
    }

    private bool ShouldSerializeStartRefEnabled() { return PropertyShouldSerialize("StartRefEnabled"); }
    private void ResetStartRefEnabled() { PropertyReset("StartRefEnabled"); }
    /// <summary>
    /// When false, automatic majors count from 0 and StartRefValue is ignored.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool StartRefEnabled {
      get { return m_StartRefEnabled; }
      set { PropertyUpdateDefault("StartRefEnabled", value); if(m_StartRefEnabled != value) { m_StartRefEnabled = value; DoPropertyChange(this, "StartRefEnabled"); } }
    }

    private bool ShouldSerializeStartRefValue() { return PropertyShouldSerialize("StartRefValue"); }
    private void ResetStartRefValue() { PropertyReset("StartRefValue"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double StartRefValue {
      get { return m_StartRefValue; }
      set { PropertyUpdateDefault("StartRefValue", value); if(m_StartRefValue != value) { m_StartRefValue = value; DoPropertyChange(this, "StartRefValue"); } }
    }

    private bool ShouldSerializeTextWidthMinAuto() { return PropertyShouldSerialize("TextWidthMinAuto"); }
    private void ResetTextWidthMinAuto() { PropertyReset("TextWidthMinAuto"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool TextWidthMinAuto {
      get { return m_TextWidthMinAuto; }
      set { PropertyUpdateDefault("TextWidthMinAuto", value); if(m_TextWidthMinAuto != value) { m_TextWidthMinAuto = value; DoPropertyChange(this, "TextWidthMinAuto"); } }
    }

    private bool ShouldSerializeTextWidthMinValue() { return PropertyShouldSerialize("TextWidthMinValue"); }
    private void ResetTextWidthMinValue() { PropertyReset("TextWidthMinValue"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public double TextWidthMinValue {
      get { return m_TextWidthMinValue; }
      set { PropertyUpdateDefault("TextWidthMinValue", value); if(m_TextWidthMinValue != value) { m_TextWidthMinValue = value; DoPropertyChange(this, "TextWidthMinValue"); } }
    }

    private bool ShouldSerializeLineInnerVisible() { return PropertyShouldSerialize("LineInnerVisible"); }
    private void ResetLineInnerVisible() { PropertyReset("LineInnerVisible"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool LineInnerVisible {
      get { return m_LineInnerVisible; }
      set { PropertyUpdateDefault("LineInnerVisible", value); if(m_LineInnerVisible != value) { m_LineInnerVisible = value; DoPropertyChange(this, "LineInnerVisible"); } }
    }

    private bool ShouldSerializeLineOuterVisible() { return PropertyShouldSerialize("LineOuterVisible"); }
    private void ResetLineOuterVisible() { PropertyReset("LineOuterVisible"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool LineOuterVisible {
      get { return m_LineOuterVisible; }
      set { PropertyUpdateDefault("LineOuterVisible", value); if(m_LineOuterVisible != value) { m_LineOuterVisible = value; DoPropertyChange(this, "LineOuterVisible"); } }
    }

    private bool ShouldSerializeMargin() { return PropertyShouldSerialize("Margin"); }
    private void ResetMargin() { PropertyReset("Margin"); }
    /// <summary>
    /// The angular display adds this to Radius to find where the major tick band starts, e.g.
    /// Radius 80 and Margin 5 start it at 85.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Margin {
      get { return m_Margin; }
      set { PropertyUpdateDefault("Margin", value); if(m_Margin != value) { m_Margin = value; DoPropertyChange(this, "Margin"); } }
    }

    #endregion
  }
}
