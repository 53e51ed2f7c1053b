namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// The linear gauge pointer interface.
  /// </summary>
  public interface IPointerGaugeLinear : ISubClassBase {
    /// <summary>
    /// Draws at the value's position along the given linear display.
    /// </summary>
    void Draw(PaintArgs p, ScaleDisplayLinear display);
  }

  /// <summary>
  /// A pointer of a linear gauge, lying on its side as a T (TLine): a cross bar Size pixels wide
  /// and twice as long just outside the scale edge, in the strip the gauge keeps free for it, and
  /// a stem Size pixels thick from there across the tick band to Margin pixels before its far end,
  /// at the pixel of its Value clamped to the scale.
  /// </summary>
  [Description("")]
  public class PointerGaugeLinear : SubClassBase, IPointerGaugeLinear {

    private ValueDouble m_Value;
    private int m_Size, m_Margin;
    private PointerStyleGauge m_Style;

    public PointerGaugeLinear() {
      this.DoCreate();
    }

    protected override void CreateObjects() {
      m_Value = new ValueDouble();
      AddSubClass(m_Value);
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      Color = Color.Red;
      Size = 5;
      Margin = 0;
      Style = PointerStyleGauge.TLine;
    }

    protected override PlugInStandard GetPlugIn() {
      return new PointerGaugeLinearEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Pointer";
    }

    /// <summary>
    /// The pixels this pointer takes outside the scale edge: its cross bar, Size wide.
    /// </summary>
    internal int ScaleOverlap {
      get { return Visible ? Size : 0; }
    }

    /// <summary>
    /// The bar's centre lies half a Size outside the scale edge, which is the display's Margin
    /// away from EdgeRef (GaugeLinear keeps the largest overlap free beyond it).
    /// </summary>
    void IPointerGaugeLinear.Draw(PaintArgs p, ScaleDisplayLinear display) {
      if(!Visible)
        return;
      IScaleDisplayLinear I = display;
      float Y = display.ValueToPixels(display.ValueClamped(Value.AsDouble));
      int Side = (display.Direction == SideDirection.Right) ? 1 : -1;
      float Bar = I.EdgeRef - Side * (I.Margin + Size / 2f);
      float Tip = I.EdgeRef + Side * (display.TickMajor.Length - Margin);
      using(Pen P = new Pen(Color, Size)) {
        p.Graphics.DrawLine(P, Bar, Y, Tip, Y);
        P.Width = Math.Max(1, Size / 2f);
        p.Graphics.DrawLine(P, Bar, Y - Size, Bar, Y + Size);
      }
    }

    private bool ShouldSerializeValue() { return ((ISubClassBase)Value).ShouldSerialize(); }
    private void ResetValue() { ((ISubClassBase)Value).ResetToDefault(); }
    /// <summary>
    /// Setting copies the given value into this pointer's own Value object, so handlers hooked to
    /// it stay connected.
    /// </summary>
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ValueDouble Value {
      get { return m_Value; }
      set { m_Value.AsDouble = value.AsDouble; }
    }

    private bool ShouldSerializeSize() { return PropertyShouldSerialize("Size"); }
    private void ResetSize() { PropertyReset("Size"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Size {
      get { return m_Size; }
      set { PropertyUpdateDefault("Size", value); if(m_Size != value) { m_Size = value; DoPropertyChange(this, "Size"); } }
    }

    private bool ShouldSerializeMargin() { return PropertyShouldSerialize("Margin"); }
    private void ResetMargin() { PropertyReset("Margin"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Margin {
      get { return m_Margin; }
      set { PropertyUpdateDefault("Margin", value); if(m_Margin != value) { m_Margin = value; DoPropertyChange(this, "Margin"); } }
    }

    private bool ShouldSerializeStyle() { return PropertyShouldSerialize("Style"); }
    private void ResetStyle() { PropertyReset("Style"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public PointerStyleGauge Style {
      get { return m_Style; }
      set { PropertyUpdateDefault("Style", value); if(m_Style != value) { m_Style = value; DoPropertyChange(this, "Style"); } }
    }
  }

  /// <summary>
  /// The pointers of a linear gauge.
  /// </summary>
  public class PointerGaugeLinearCollection : CollectionBase {

    public PointerGaugeLinearCollection(IControlBase controlBase) : base(controlBase) {
    }

    protected override PlugInStandard GetPlugIn() {
      return new PointerGaugeLinearCollectionEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Pointers";
    }

    public new PointerGaugeLinear this[int index] {
      get { return List[index] as PointerGaugeLinear; }
      set { List[index] = value; }
    }

    public void Add(PointerGaugeLinear value) {
      List.Add(value);
    }

    /// <summary>
    /// The pixels by which the visible pointers stick out beyond the scale edge of the display,
    /// the largest of them; 0 without pointers.
    /// </summary>
    public int GetMaxScaleOverlap(ScaleDisplayLinear display) {
      int Overlap = 0;
      foreach(PointerGaugeLinear P in List)
        Overlap = Math.Max(Overlap, P.ScaleOverlap);
      return Overlap;
    }
  }
}
