namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;

  /// <summary>
  /// One position of a discreet switch: its label Text, and the rectangle the label was laid out in
  /// by the last paint (kept for mouse hit testing).
  /// </summary>
  [DefaultProperty("Text"), Description("")]
  public class ScaleDiscreetItem : SubClassBase {

    private string m_Text;
    private RectangleF m_TextRectangle;

    public ScaleDiscreetItem() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      Text = "";
    }

    protected override PlugInStandard GetPlugIn() {
      return new ScaleDiscreetItemEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Item";
    }

    private bool ShouldSerializeText() { return PropertyShouldSerialize("Text"); }
    private void ResetText() { PropertyReset("Text"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public string Text {
      get { return m_Text; }
      set { PropertyUpdateDefault("Text", value); if(m_Text != value) { m_Text = value; DoPropertyChange(this, "Text"); } }
    }

    /// <summary>
    /// Written by the scale display's Calculate; empty until the first layout.
    /// </summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public RectangleF TextRectangle {
      get { return m_TextRectangle; }
      set { m_TextRectangle = value; }
    }

    public override string ToString() {
      return Text;
    }
  }

  /// <summary>
  /// The positions of a discreet switch, in order: index 0 is the first position.
  /// </summary>
  public class ScaleDiscreetItemCollection : CollectionBase {

    public ScaleDiscreetItemCollection(IControlBase controlBase) : base(controlBase) {
    }

    protected override PlugInStandard GetPlugIn() {
      return new ScaleDiscreetItemCollectionEditorPlugIn();
    }

    protected override string GetPlugInTitle() {
      return "Items";
    }

    public new ScaleDiscreetItem this[int index] {
      get { return List[index] as ScaleDiscreetItem; }
      set { List[index] = value; }
    }

    public void Add(ScaleDiscreetItem value) {
      List.Add(value);
    }

    /// <summary>
    /// The default content a newly dropped switch gets: three positions labelled 1, 2 and 3.
    /// </summary>
    public override void Reset() {
      base.Reset();
      for(int i = 1; i <= 3; i++) {
        ScaleDiscreetItem Item = new ScaleDiscreetItem();
        Item.Text = i.ToString();
        Add(Item);
      }
    }
  }
}
