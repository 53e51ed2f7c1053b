namespace Solvonex.Classes {

  using System.ComponentModel;

  using Solvonex.Types;

  /// <summary>
  /// A shadow behind a text: its Color, the Offset in pixels, the direction (Style) and whether
  /// it is Stretched (one copy per pixel of offset) or a single copy.
  /// </summary>
  [DefaultProperty("Style")]
  public class Shadow : SubClassBase {

    private int m_Offset;
    private bool m_Stretched;
    private ShadowStyle m_Style;

    public Shadow() {
      this.DoCreate();
    }

    #region Offset

    private bool ShouldSerializeOffset() {
      return this.PropertyShouldSerialize("Offset");
    }

    private void ResetOffset() {
      this.PropertyReset("Offset");
    }

    /// <summary>
    /// Distance in pixels the shadow is shifted on both axes.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int Offset {
      get { return m_Offset; }
      set {
        this.PropertyUpdateDefault("Offset", value);
        if(this.Offset != value) {
          m_Offset = value;
          this.DoPropertyChange(this, "Offset");
        }
      }
    }

    #endregion

    #region Stretched

    private bool ShouldSerializeStretched() {
      return this.PropertyShouldSerialize("Stretched");
    }

    private void ResetStretched() {
      this.PropertyReset("Stretched");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public bool Stretched {
      get { return m_Stretched; }
      set {
        this.PropertyUpdateDefault("Stretched", value);
        if(this.Stretched != value) {
          m_Stretched = value;
          this.DoPropertyChange(this, "Stretched");
        }
      }
    }

    #endregion

    #region Style

    private bool ShouldSerializeStyle() {
      return this.PropertyShouldSerialize("Style");
    }

    private void ResetStyle() {
      this.PropertyReset("Style");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public ShadowStyle Style {
      get { return m_Style; }
      set {
        this.PropertyUpdateDefault("Style", value);
        if(this.Style != value) {
          m_Style = value;
          this.DoPropertyChange(this, "Style");
        }
      }
    }

    #endregion

    /// <summary>
    /// The offset the shadow really takes for drawing and sizing: Offset, or 0 when Style is
    /// None.
    /// </summary>
    [Browsable(false)]
    public int ActualOffset {
      get {
        if(this.Style == ShadowStyle.None)
          return 0;
        return this.Offset;
      }
    }
  }
}
