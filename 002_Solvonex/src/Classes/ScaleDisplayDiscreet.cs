namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;

  using Solvonex.Design;
  using Solvonex.Types;

  /// <summary>
  /// Lays out and draws the labels of a discreet switch's positions around a centre.
  /// </summary>
  public interface IScaleDisplayDiscreet : ISubClassBase {
    /// <summary>
    /// Stores each item's label rectangle in its TextRectangle; radius is the knob's radius.
    /// </summary>
    void Calculate(PaintArgs p, ScaleDiscreetItemCollection items, Point center, int index, int radius);
    /// <summary>
    /// Draws the labels laid out by the last Calculate; the item at index is drawn active.
    /// </summary>
    void Draw(PaintArgs p, ScaleDiscreetItemCollection items, Point center, int index, Color backColor);
  }

  /// <summary>
  /// What the angular and linear discreet displays share: the label fonts and colours for the
  /// active (selected) and the other positions, the margins and the position markers. An unset
  /// font (null) or colour (Empty) follows the owner control's Font or ForeColor.
  /// </summary>
  [Description("")]
  public abstract class ScaleDisplayDiscreetBase : SubClassBase {

    private Font m_TextActiveFont, m_TextInactiveFont;
    private Color m_TextActiveForeColor, m_TextInactiveForeColor;
    private int m_Margin, m_TextMargin;
    private ScaleDiscreetMarker m_Markers;

    protected override void CreateObjects() {
      m_Markers = new ScaleDiscreetMarker();
      AddSubClass(m_Markers);
    }

    protected override string GetPlugInTitle() {
      return "Scale Display";
    }

    private bool ShouldSerializeTextActiveFont() { return PropertyShouldSerialize("TextActiveFont"); }
    private void ResetTextActiveFont() { PropertyReset("TextActiveFont"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Font TextActiveFont {
      get { return (m_TextActiveFont == null && !GettingDefault && AmbientOwner != null) ? AmbientOwner.Font : m_TextActiveFont; }
      set { PropertyUpdateDefault("TextActiveFont", value); if(!GPFunctions.Equals(m_TextActiveFont, value)) { m_TextActiveFont = value; DoPropertyChange(this, "TextActiveFont"); } }
    }

    private bool ShouldSerializeTextInactiveFont() { return PropertyShouldSerialize("TextInactiveFont"); }
    private void ResetTextInactiveFont() { PropertyReset("TextInactiveFont"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Font TextInactiveFont {
      get { return (m_TextInactiveFont == null && !GettingDefault && AmbientOwner != null) ? AmbientOwner.Font : m_TextInactiveFont; }
      set { PropertyUpdateDefault("TextInactiveFont", value); if(!GPFunctions.Equals(m_TextInactiveFont, value)) { m_TextInactiveFont = value; DoPropertyChange(this, "TextInactiveFont"); } }
    }

    private bool ShouldSerializeTextActiveForeColor() { return PropertyShouldSerialize("TextActiveForeColor"); }
    private void ResetTextActiveForeColor() { PropertyReset("TextActiveForeColor"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color TextActiveForeColor {
      get { return (m_TextActiveForeColor == Color.Empty && !GettingDefault && AmbientOwner != null) ? AmbientOwner.ForeColor : m_TextActiveForeColor; }
      set { PropertyUpdateDefault("TextActiveForeColor", value); if(m_TextActiveForeColor != value) { m_TextActiveForeColor = value; DoPropertyChange(this, "TextActiveForeColor"); } }
    }

    private bool ShouldSerializeTextInactiveForeColor() { return PropertyShouldSerialize("TextInactiveForeColor"); }
    private void ResetTextInactiveForeColor() { PropertyReset("TextInactiveForeColor"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color TextInactiveForeColor {
      get { return (m_TextInactiveForeColor == Color.Empty && !GettingDefault && AmbientOwner != null) ? AmbientOwner.ForeColor : m_TextInactiveForeColor; }
      set { PropertyUpdateDefault("TextInactiveForeColor", value); if(m_TextInactiveForeColor != value) { m_TextInactiveForeColor = value; DoPropertyChange(this, "TextInactiveForeColor"); } }
    }

    private bool ShouldSerializeMargin() { return PropertyShouldSerialize("Margin"); }
    private void ResetMargin() { PropertyReset("Margin"); }
    /// <summary>
    /// Pixels between the knob or slide and the markers.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Margin {
      get { return m_Margin; }
      set { PropertyUpdateDefault("Margin", value); if(m_Margin != value) { m_Margin = value; DoPropertyChange(this, "Margin"); } }
    }

    private bool ShouldSerializeTextMargin() { return PropertyShouldSerialize("TextMargin"); }
    private void ResetTextMargin() { PropertyReset("TextMargin"); }
    /// <summary>
    /// Pixels between the markers and the labels.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int TextMargin {
      get { return m_TextMargin; }
      set { PropertyUpdateDefault("TextMargin", value); if(m_TextMargin != value) { m_TextMargin = value; DoPropertyChange(this, "TextMargin"); } }
    }

    private bool ShouldSerializeMarkers() { return ((ISubClassBase)Markers).ShouldSerialize(); }
    private void ResetMarkers() { ((ISubClassBase)Markers).ResetToDefault(); }
    [Description(""), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ScaleDiscreetMarker Markers {
      get { return m_Markers; }
    }
  }

  /// <summary>
  /// The labels of a slide switch. The switch lays them out and draws them itself, on the side of
  /// the slide that Direction names.
  /// </summary>
  [Description("")]
  public class ScaleDisplayDiscreetLinear : ScaleDisplayDiscreetBase {

    private SideDirection m_Direction;

    public ScaleDisplayDiscreetLinear() {
      this.DoCreate();
    }

    protected override PlugInStandard GetPlugIn() {
      return new ScaleDisplayDiscreetLinearEditorPlugIn();
    }

    private bool ShouldSerializeDirection() { return PropertyShouldSerialize("Direction"); }
    private void ResetDirection() { PropertyReset("Direction"); }
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public SideDirection Direction {
      get { return m_Direction; }
      set { PropertyUpdateDefault("Direction", value); if(m_Direction != value) { m_Direction = value; DoPropertyChange(this, "Direction"); } }
    }
  }
}
