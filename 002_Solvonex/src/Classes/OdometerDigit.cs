/*
 * Abstract base for the look of an odometer digit, holding a fore color, a back style and two back
 * colors as designer-serialized properties. BackColor2 falls back to the owning control's back
 * color while it is empty, so digits follow the control until a color is set.
 */
namespace Solvonex.Classes {
  using System.Drawing;
  using System.ComponentModel;
  using Solvonex.Types;

  [DefaultProperty("BackColor")]
  public abstract class OdometerDigit : SubClassBase {

    private Color m_BackColor1, m_BackColor2;
    private OdometerBackStyle m_BackStyle;

    #region ForeColor

    private bool ShouldSerializeForeColor() {
      return this.PropertyShouldSerialize("ForeColor");
    }

    private void ResetForeColor() {
      this.PropertyReset("ForeColor");
    }

    /// <summary>
    /// Redeclared only to add designer attributes; the base class keeps the value, and this setter
    /// makes no PropertyUpdateDefault call.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public new Color ForeColor {
      get { return base.ForeColor; }
      set { base.ForeColor = value; }
    }

    #endregion

    #region BackStyle

    private bool ShouldSerializeBackStyle() {
      return this.PropertyShouldSerialize("BackStyle");
    }

    private void ResetBackStyle() {
      this.PropertyReset("BackStyle");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public OdometerBackStyle BackStyle {
      get { return m_BackStyle; }
      set {
        this.PropertyUpdateDefault("BackStyle", value);
        if(BackStyle != value) {
          m_BackStyle = value;
          this.DoPropertyChange(this, "BackStyle");
        }
      }
    }

    #endregion

    #region BackColor1

    private bool ShouldSerializeBackColor1() {
      return this.PropertyShouldSerialize("BackColor1");
    }

    private void ResetBackColor1() {
      this.PropertyReset("BackColor1");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color BackColor1 {
      get { return m_BackColor1; }
      set {
        this.PropertyUpdateDefault("BackColor1", value);
        if(BackColor1 != value) {
          m_BackColor1 = value; this.DoPropertyChange(this, "BackColor1");
        }
      }
    }

    #endregion

    #region BackColor2

    private bool ShouldSerializeBackColor2() {
      return this.PropertyShouldSerialize("BackColor2");
    }

    private void ResetBackColor2() {
      this.PropertyReset("BackColor2");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public Color BackColor2 {
      get {
        // The owning control's BackColor is returned only when the field is Color.Empty, a control
        // is attached and GettingDefault is false; otherwise the stored value is returned, which
        // may itself be Empty.
        if(!this.GettingDefault && m_BackColor2 == Color.Empty && this.ControlBase != null)
          return this.ControlBase.BackColor;
        return m_BackColor2;
      }
      set {
        this.PropertyUpdateDefault("BackColor2", value);
        // Compares against the getter, not the field: with the field Empty and the control's
        // BackColor White, assigning White counts as unchanged, so the field stays Empty and the
        // color keeps following the control.
        if(this.BackColor2 != value) {
          m_BackColor2 = value;
          this.DoPropertyChange(this, "BackColor2");
        }
      }
    }

    #endregion
  }
}
