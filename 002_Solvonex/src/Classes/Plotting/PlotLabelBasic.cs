namespace Solvonex.Classes {

  using System.ComponentModel;
  using System.Drawing;

  /// <summary>
  /// A caption strip docked at the top of the plot, showing Text centred in Font and ForeColor
  /// (null and Empty follow the plot). TitleText names the label itself; Text is what it shows.
  /// </summary>
  [Description("")]
  public class PlotLabelBasic : PlotDockObject {

    private string m_Text;

    public PlotLabelBasic() {
      this.DoCreate();
    }

    protected override void SetDefaults() {
      base.SetDefaults();
      this.Text = "";
    }

    #region Text

    private bool ShouldSerializeText() {
      return PropertyShouldSerialize("Text");
    }

    private void ResetText() {
      PropertyReset("Text");
    }

    [Description(""), Category("Solvonex")]
    public string Text {
      get { return m_Text; }
      set {
        PropertyUpdateDefault("Text", value);
        if(m_Text != value) {
          m_Text = value;
          DoPropertyChange(this, "Text");
        }
      }
    }

    #endregion

    /// <summary>
    /// One line of text with a small margin above and below.
    /// </summary>
    internal float GetRequiredHeight(Graphics g) {
      return this.Font.GetHeight(g) + 6;
    }

    internal void Draw(PaintArgs p, RectangleF band) {
      using(StringFormat Format = new StringFormat()) {
        Format.Alignment = StringAlignment.Center;
        Format.LineAlignment = StringAlignment.Center;
        Format.FormatFlags = StringFormatFlags.NoWrap;
        p.Graphics.DrawString(this.Text, this.Font, p.Brush(this.ForeColor), band, Format);
      }
    }
  }
}
