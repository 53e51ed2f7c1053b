namespace Solvonex.Classes {

  using System;
  using System.ComponentModel;
  using System.Drawing;

  /// <summary>
  /// A list docked at the right of the plot with one entry per visible channel: a short line and
  /// the channel's TitleText, both in the channel's colour, in Font (null follows the plot).
  /// Entries that do not fit the height are left out.
  /// </summary>
  [Description("")]
  public class PlotLegendBasic : PlotDockObject {

    /// <summary>
    /// Length of the line sample before each title, and the margin around entries, in pixels.
    /// </summary>
    private const int LineLength = 16;
    private const int Margin = 4;

    public PlotLegendBasic() {
      this.DoCreate();
    }

    /// <summary>
    /// The width of the widest entry with its margins; 0 with no visible channels.
    /// </summary>
    internal float GetRequiredWidth(Graphics g, PlotChannelCollection channels) {
      float W = 0;
      for(int i = 0; i < channels.Count; i++)
        if(channels[i].Visible)
          W = Math.Max(W, Margin + LineLength + Margin + g.MeasureString(channels[i].TitleText, this.Font).Width + Margin);
      return W;
    }

    internal void Draw(PaintArgs p, RectangleF band, PlotChannelCollection channels) {
      Graphics g = p.Graphics;
      float H = this.Font.GetHeight(g) + 2;
      float Y = band.Top + Margin;
      for(int i = 0; i < channels.Count; i++) {
        PlotChannelTrace Channel = channels[i];
        if(!Channel.Visible)
          continue;
        if(Y + H > band.Bottom)
          break;
        Color C = Channel.Color;
        g.DrawLine(p.Pen(C), band.Left + Margin, Y + H / 2, band.Left + Margin + LineLength, Y + H / 2);
        g.DrawString(Channel.TitleText, this.Font, p.Brush(C), band.Left + Margin + LineLength + Margin, Y);
        Y += H;
      }
    }
  }
}
