namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Drawing2D;

  using Solvonex.Types;
  using Solvonex.Design;

  /// <summary>
  /// The border a control draws around its inner area. Thickness is the actual width:
  /// ThicknessDesired for every style but None, which has none.
  /// </summary>
  [DefaultProperty("Style"), Description("Contains the properties that control the border.")]
  public class BorderControl : SubClassBase {

    private BorderStyleControl m_Style;
    private int m_ThicknessDesired;

    public BorderControl() {
      this.DoCreate();
    }

    protected override string GetPlugInTitle() {
      return "Border";
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.Style = BorderStyleControl.None;
      this.ThicknessDesired = 2;
    }

    #region Style

    private bool ShouldSerializeStyle() {
      return this.PropertyShouldSerialize("Style");
    }

    private void ResetStyle() {
      this.PropertyReset("Style");
    }

    [Description(""), RefreshProperties(RefreshProperties.All)]
    public BorderStyleControl Style {
      get { return m_Style; }
      set {
        this.PropertyUpdateDefault("Style", value);
        if(Style != value) {
          m_Style = value;
          this.DoPropertyChange(this, "Style");
        }
      }
    }

    #endregion

    #region ThicknessDesired

    private bool ShouldSerializeThicknessDesired() {
      return this.PropertyShouldSerialize("ThicknessDesired");
    }

    private void ResetThicknessDesired() {
      this.PropertyReset("ThicknessDesired");
    }

    /// <summary>
    /// The border width in pixels for every style except None. Values below 0 count as 0.
    /// </summary>
    [Description(""), RefreshProperties(RefreshProperties.All)]
    public int ThicknessDesired {
      get { return m_ThicknessDesired; }
      set {
        this.PropertyUpdateDefault("ThicknessDesired", value);
        if(ThicknessDesired != value) {
          m_ThicknessDesired = value;
          this.DoPropertyChange(this, "ThicknessDesired");
        }
      }
    }

    #endregion

    /// <summary>
    /// The width the border takes from each side of the control.
    /// </summary>
    [Browsable(false)]
    public int Thickness {
      get {
        if(Style == BorderStyleControl.None || m_ThicknessDesired < 0)
          return 0;
        return m_ThicknessDesired;
      }
    }

    #region Draw

    /// <summary>
    /// Draws a border of the given style, thickness pixels wide, just inside p.DrawRectangle,
    /// shaded from backColor: Raised is light at the top-left and dark at the bottom-right, Sunken
    /// the reverse, SmoothRaised shades each ring gradually, TouchUp is the pressed look (a
    /// darker sunken ring), Etched is a sunken outer half and a raised inner half, RectangleStd a
    /// flat dark ring. None draws nothing.
    /// </summary>
    public void Draw(PaintArgs p, BorderStyleControl style, int thickness, Color backColor) {
      if(style == BorderStyleControl.None || thickness <= 0)
        return;

      Color Light = PaintArgs.Lighten3(backColor);
      Color Dark = PaintArgs.Darken2(backColor);
      Rectangle R = p.DrawRectangleInt;

      for(int i = 0; i < thickness; i++) {
        Color TopLeft, BottomRight;
        if(style == BorderStyleControl.Raised) {
          TopLeft = Light;
          BottomRight = Dark;
        }
        else if(style == BorderStyleControl.Sunken) {
          TopLeft = Dark;
          BottomRight = Light;
        }
        else if(style == BorderStyleControl.TouchUp) {
          TopLeft = PaintArgs.Darken2(Dark);
          BottomRight = backColor;
        }
        else if(style == BorderStyleControl.SmoothRaised) {
          // The outer ring is the strongest; the rings fade into the back colour inward.
          double f = (double)i / thickness;
          TopLeft = Mix(Light, backColor, f);
          BottomRight = Mix(Dark, backColor, f);
        }
        else if(style == BorderStyleControl.Etched) {
          if(i < (thickness + 1) / 2) {
            TopLeft = Dark;
            BottomRight = Light;
          }
          else {
            TopLeft = Light;
            BottomRight = Dark;
          }
        }
        else {
          TopLeft = Dark;
          BottomRight = Dark;
        }
        DrawRing(p.Graphics, p, R, i, TopLeft, BottomRight);
      }
    }

    private static Color Mix(Color a, Color b, double f) {
      return Color.FromArgb(
        (int)(a.A + (b.A - a.A) * f),
        (int)(a.R + (b.R - a.R) * f),
        (int)(a.G + (b.G - a.G) * f),
        (int)(a.B + (b.B - a.B) * f));
    }

    private static void DrawRing(Graphics g, PaintArgs p, Rectangle r, int inset, Color topLeft, Color bottomRight) {
      int Left = r.Left + inset, Top = r.Top + inset;
      int Right = r.Right - 1 - inset, Bottom = r.Bottom - 1 - inset;
      if(Right < Left || Bottom < Top)
        return;
      SmoothingMode Mode = g.SmoothingMode;
      g.SmoothingMode = SmoothingMode.None;
      Pen TL = p.Pen(topLeft), BR = p.Pen(bottomRight);
      g.DrawLine(TL, Left, Top, Right, Top);
      g.DrawLine(TL, Left, Top, Left, Bottom);
      g.DrawLine(BR, Left, Bottom, Right, Bottom);
      g.DrawLine(BR, Right, Top, Right, Bottom);
      g.SmoothingMode = Mode;
    }

    #endregion
  }
}
