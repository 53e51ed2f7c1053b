/*
 * Defines the pointer of an angular gauge and a typed collection that holds such pointers. The
 * gauge draws each pointer through the IPointerGaugeAngular interface, passing a display and a
 * range. The display supplies the centre, the radius and value clamping, and the range turns a
 * value into degrees. The pointer owns one ValueDouble for its whole life, so outside code reads
 * and writes that same object.
 */
namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Drawing2D;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// A pointer of an angular gauge: a stem Size pixels wide in Color from the centre to Margin
  /// pixels inside the scale's radius, with a cross bar twice as long at its tip (TLine), at the
  /// angle of its Value clamped to the scale.
  /// </summary>
  [Description(""), TypeConverter(typeof(CollectionItemConverter))]
  public class PointerGaugeAngular : SubClassBase, IPointerGaugeAngular {

    private ValueDouble m_Value;
    private int m_Size, m_Margin;
    private PointerStyleGauge m_Style;

    public PointerGaugeAngular() {
      this.DoCreate();
    }

    protected override void CreateObjects() {
      // Created once and registered as a sub-object, so the Value setter can copy into it and
      // never has to replace it.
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
      return new PointerGaugeAngularEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Pointer";
    }

    void IPointerGaugeAngular.Draw(PaintArgs p, IScaleDisplayAngular display, IScaleRangeAngular range) {
      if(!Visible)
        return;
      // The display first clamps the value to the scale, the range then gives degrees, and these
      // are turned into radians; 90 degrees gives π/2.
      double Radians = range.ValueToAngle(display.ValueClamped(Value.AsDouble)) * Math.PI / 180;
      // Y is negated because screen y grows downwards, so rising angles turn counter-clockwise; 90
      // degrees gives (0, -1), straight up.
      PointF Direction = new PointF((float)Math.Cos(Radians), -(float)Math.Sin(Radians));
      Point C = display.CenterPoint;
      // With radius 100 and Margin 10, the tip lies 90 pixels from the centre.
      float Length = display.Radius - Margin;
      PointF Tip = new PointF(C.X + Direction.X * Length, C.Y + Direction.Y * Length);
      using(Pen P = new Pen(Color, Size)) {
        P.StartCap = LineCap.Round;
        p.Graphics.DrawLine(P, C, Tip);
        // The cross bar uses half the stem's width, but never less than 1 pixel; Size 5 gives 2.5.
        P.Width = Math.Max(1, Size / 2f);
        // (-Direction.Y, Direction.X) is perpendicular to the stem, so the bar reaches Size pixels
        // each side of the tip; at 90 degrees it runs from (Tip.X + Size, Tip.Y) to (Tip.X - Size,
        // Tip.Y).
        p.Graphics.DrawLine(P, Tip.X - Direction.Y * Size, Tip.Y + Direction.X * Size, Tip.X + Direction.Y * Size, Tip.Y - Direction.X * Size);
      }
    }

    /// <summary>
    /// Serialization and reset are handed to the Value sub-object itself.
    /// </summary>
    private bool ShouldSerializeValue() { return ((ISubClassBase)Value).ShouldSerialize(); }
    private void ResetValue() { ((ISubClassBase)Value).ResetToDefault(); }
    /// <summary>
    /// Setting copies the given value into this pointer's own Value object, so handlers hooked to
    /// it stay connected.
    /// </summary>
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ValueDouble Value {
      get { return m_Value; }
      // A null value throws NullReferenceException when AsDouble is read.
      set { m_Value.AsDouble = value.AsDouble; }
    }

    private bool ShouldSerializeSize() { return PropertyShouldSerialize("Size"); }
    private void ResetSize() { PropertyReset("Size"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Size {
      get { return m_Size; }
      // A change is reported only when the new size differs from the old one.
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
  /// The pointers of an angular gauge.
  /// </summary>
  public class PointerGaugeAngularCollection : CollectionBase {

    public PointerGaugeAngularCollection(IControlBase controlBase) : base(controlBase) {
    }

    protected override PlugInStandard GetPlugIn() {
      return new PointerGaugeAngularCollectionEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Pointers";
    }

    public new PointerGaugeAngular this[int index] {
      // An item that is not a PointerGaugeAngular reads back as null.
      get { return List[index] as PointerGaugeAngular; }
      set { List[index] = value; }
    }

    public void Add(PointerGaugeAngular value) {
      List.Add(value);
    }
  }
}
