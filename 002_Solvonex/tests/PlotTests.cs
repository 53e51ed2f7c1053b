using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

using Solvonex.Classes;
using Solvonex.Instrumentation.Plotting;

namespace Solvonex.Tests
{
	/// <summary>
	/// The Plot as the program's Graph/Log tab builds it (Plot1 in frmOBDScanMain.Designer.vb) and
	/// drives it (Button2_Click in frmOBDScanMain.CodesVinLog.vb).
	/// </summary>
	public class PlotTests
	{
		/// <summary>The statements of the Plot1 block in frmOBDScanMain.Designer.vb, in order.</summary>
		private static Plot BuildPlot1()
		{
			PlotChannelTrace PlotChannelTrace1 = new PlotChannelTrace();
			PlotDataCursorXY PlotDataCursorXY1 = new PlotDataCursorXY();
			PlotDataView PlotDataView1 = new PlotDataView();
			PlotLabelBasic PlotLabelBasic1 = new PlotLabelBasic();
			PlotLegendBasic PlotLegendBasic1 = new PlotLegendBasic();
			PlotXAxis PlotXAxis1 = new PlotXAxis();
			PlotYAxis PlotYAxis1 = new PlotYAxis();
			Plot Plot1 = new Plot();

			Plot1.LoadingBegin();
			PlotChannelTrace1.Color = Color.Red;
			PlotChannelTrace1.Name = "Channel 1";
			PlotChannelTrace1.TitleText = "Channel 1";
			Plot1.Channels.Add(PlotChannelTrace1);
			PlotDataCursorXY1.Hint.Fill.Pen.Color = SystemColors.InfoText;
			PlotDataCursorXY1.Name = "Data-Cursor 1";
			PlotDataCursorXY1.TitleText = "Data-Cursor 1";
			Plot1.DataCursors.Add(PlotDataCursorXY1);
			PlotDataView1.DockOrder = 0;
			PlotDataView1.Name = "Data-View 1";
			PlotDataView1.TitleText = "Data-View 1";
			Plot1.DataViews.Add(PlotDataView1);
			PlotLabelBasic1.DockOrder = 0;
			PlotLabelBasic1.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
			PlotLabelBasic1.Name = "Label 1";
			PlotLabelBasic1.Text = "OBDScan/CANScan Graphic Output";
			PlotLabelBasic1.TitleText = "Label 1";
			Plot1.Labels.Add(PlotLabelBasic1);
			PlotLegendBasic1.DockOrder = 0;
			PlotLegendBasic1.Name = "Legend 1";
			PlotLegendBasic1.TitleText = "Legend 1";
			Plot1.Legends.Add(PlotLegendBasic1);
			Plot1.Location = new Point(16, 168);
			Plot1.Name = "Plot1";
			Plot1.Size = new Size(736, 360);
			Plot1.TabIndex = 0;
			PlotXAxis1.Color = Color.White;
			PlotXAxis1.DockOrder = 0;
			PlotXAxis1.Layer = 40;
			PlotXAxis1.Name = "X-Axis 1";
			PlotXAxis1.ScaleRange.Span = 10.0;
			PlotXAxis1.Title.Text = "X-Axis 1";
			Plot1.XAxes.Add(PlotXAxis1);
			PlotYAxis1.Color = Color.White;
			PlotYAxis1.DockOrder = 0;
			PlotYAxis1.Layer = 10;
			PlotYAxis1.Name = "Y-Axis 1";
			PlotYAxis1.Title.Text = "Y-Axis 1";
			Plot1.YAxes.Add(PlotYAxis1);
			Plot1.LoadingEnd();
			return Plot1;
		}

		/// <summary>What START does before its loop: the axis statements, then one new channel per
		/// checked PID with its caption as TitleText.</summary>
		private static void Start(Plot plot, params string[] titles)
		{
			plot.YAxes[0].Span = 10;
			plot.XAxes[0].Min = 0;
			plot.YAxes[0].Span = 5;
			plot.Channels.Clear();
			for (int n = 0; n < titles.Length; n++)
			{
				plot.Channels.Add(new PlotChannelTrace());
				plot.YAxes[0].Span = 10;
				plot.XAxes[0].Min = 0;
				plot.YAxes[0].Span = 5;
				plot.Channels[n].TitleText = titles[n];
			}
		}

		/// <summary>Shows the plot on a form coloured like the Graph/Log tab and returns what it draws.</summary>
		private static Bitmap Draw(Plot plot, Action whileShown = null)
		{
			using (Form form = new Form())
			{
				form.BackColor = Color.SteelBlue;
				form.ClientSize = new Size(768, 532);
				form.Controls.Add(plot);
				form.Show();
				Application.DoEvents();
				if (whileShown != null)
					whileShown();
				Bitmap b = new Bitmap(plot.Width, plot.Height);
				plot.DrawToBitmap(b, new Rectangle(0, 0, plot.Width, plot.Height));
				form.Controls.Remove(plot);
				return b;
			}
		}

		/// <summary>The pixel where (x, y) lies on the first X and Y axis.</summary>
		private static Point At(Plot plot, double x, double y)
		{
			RectangleF v = plot.m_ViewRectangle;
			PlotXAxis ax = plot.XAxes[0];
			PlotYAxis ay = plot.YAxes[0];
			return new Point((int)(v.Left + (x - ax.Min) / ax.Span * v.Width), (int)(v.Bottom - (y - ay.Min) / ay.Span * v.Height));
		}

		/// <summary>True if the colour is within a pixel of p (lines may round either way).</summary>
		private static bool Near(Bitmap b, Point p, Color c)
		{
			for (int dx = -1; dx <= 1; dx++)
				for (int dy = -1; dy <= 1; dy++)
					if (b.GetPixel(p.X + dx, p.Y + dy).ToArgb() == c.ToArgb())
						return true;
			return false;
		}

		private static bool Like(Color a, Color b)
		{
			return Math.Abs(a.R - b.R) < 60 && Math.Abs(a.G - b.G) < 60 && Math.Abs(a.B - b.B) < 60;
		}

		/// <summary>The columns from..to-1 and rows top..bottom-1 holding pixels like colour c:
		/// count, leftmost and rightmost x, topmost y.</summary>
		private static int[] Find(Bitmap b, Color c, int left, int top, int right, int bottom)
		{
			int n = 0, minX = int.MaxValue, maxX = -1, minY = int.MaxValue;
			for (int x = Math.Max(0, left); x < Math.Min(b.Width, right); x++)
				for (int y = Math.Max(0, top); y < Math.Min(b.Height, bottom); y++)
					if (Like(b.GetPixel(x, y), c))
					{
						n++;
						minX = Math.Min(minX, x);
						maxX = Math.Max(maxX, x);
						minY = Math.Min(minY, y);
					}
			return new[] { n, minX, maxX, minY };
		}

		[Fact]
		public void Points_of_two_channels_are_drawn_as_lines_in_their_own_colours()
		{
			Plot plot = BuildPlot1();
			Start(plot, "Engine RPM -----------", "Vehicle Speed --------");
			for (double t = 0; t <= 4; t += 0.5)
			{
				Assert.Equal((int)(t * 2), plot.Channels[0].AddXY(t, 1));
				plot.Channels[1].AddXY(t, 4);
			}
			Color c0 = plot.Channels[0].Color, c1 = plot.Channels[1].Color;
			// Channels made at run time get a colour each.
			Assert.False(c0.IsEmpty);
			Assert.NotEqual(c0.ToArgb(), c1.ToArgb());

			Bitmap b = Draw(plot);
			Assert.True(Near(b, At(plot, 2, 1), c0), "channel 0 at (2, 1)");
			Assert.True(Near(b, At(plot, 2, 4), c1), "channel 1 at (2, 4)");
			// Past the last point, and between the lines, the data view shows its background.
			Assert.Equal(Color.Black.ToArgb(), b.GetPixel(At(plot, 7, 1).X, At(plot, 7, 1).Y).ToArgb());
			Assert.Equal(Color.Black.ToArgb(), b.GetPixel(At(plot, 2, 2.5).X, At(plot, 2, 2.5).Y).ToArgb());
		}

		[Fact]
		public void Legend_lists_each_channel_title_in_its_colour_and_follows_Clear()
		{
			Plot plot = BuildPlot1();
			Start(plot, "Engine RPM -----------", "Vehicle Speed --------");
			Color c0 = plot.Channels[0].Color, c1 = plot.Channels[1].Color;
			Bitmap b = Draw(plot);
			int right = (int)plot.m_ViewRectangle.Right + 1;
			int[] e0 = Find(b, c0, right, 0, b.Width, b.Height);
			int[] e1 = Find(b, c1, right, 0, b.Width, b.Height);
			// Each entry is a line sample and its title: far wider than the 16 pixel sample alone.
			int titleWidth;
			using (Graphics g = plot.CreateGraphics())
				titleWidth = (int)g.MeasureString("Vehicle Speed --------", plot.Font).Width;
			Assert.True(e0[2] - e0[1] > 16 + titleWidth / 2, "entry 0 width " + (e0[2] - e0[1]));
			Assert.True(e1[2] - e1[1] > 16 + titleWidth / 2, "entry 1 width " + (e1[2] - e1[1]));
			Assert.True(e0[3] < e1[3], "entries in channel order");

			Start(plot, "Speed");
			b = Draw(plot);
			right = (int)plot.m_ViewRectangle.Right + 1;
			Assert.True(Find(b, c0, right, 0, b.Width, b.Height)[0] > 0);
			Assert.Equal(0, Find(b, c1, right, 0, b.Width, b.Height)[0]);
		}

		[Fact]
		public void X_axis_follows_the_newest_x_keeping_its_span()
		{
			Plot plot = BuildPlot1();
			Start(plot, "Engine RPM -----------");
			PlotXAxis axis = plot.XAxes[0];
			plot.Channels[0].AddXY(3, 1);
			Assert.Equal(0, axis.Min);
			plot.Channels[0].AddXY(23, 1);
			Assert.Equal(13, axis.Min);
			Assert.Equal(13, axis.ScaleRange.Min);
			Assert.Equal(10, axis.Span);

			Bitmap b = Draw(plot);
			Color c0 = plot.Channels[0].Color;
			Assert.True(Near(b, At(plot, 14, 1), c0), "line runs in from the left edge");
			Assert.True(Near(b, At(plot, 22.5, 1), c0), "line reaches the newest point");
			// The tick at 20 moved with the range; none lies half way to 21.
			int tickY = (int)plot.m_ViewRectangle.Bottom + 2;
			Assert.Equal(Color.White.ToArgb(), b.GetPixel(At(plot, 20, 0).X, tickY).ToArgb());
			Assert.NotEqual(Color.White.ToArgb(), b.GetPixel(At(plot, 20.5, 0).X, tickY).ToArgb());

			// START sets Min back to 0; it stays there until x passes Span again.
			Start(plot, "Engine RPM -----------");
			plot.Channels[0].AddXY(0.2, 1);
			Assert.Equal(0, axis.Min);
		}

		[Fact]
		public void Plot1_as_the_designer_builds_it_draws_label_legend_axes_and_data_view()
		{
			Plot plot = BuildPlot1();
			Assert.Equal(10, plot.XAxes[0].Span);
			Assert.Equal(plot.YAxes[0].ScaleRange.Span, plot.YAxes[0].Span);
			Bitmap b = Draw(plot);
			RectangleF v = plot.m_ViewRectangle;
			Assert.True(v.Width > 400 && v.Height > 200, "data view " + v);
			Assert.Equal(Color.Black.ToArgb(), b.GetPixel((int)(v.Left + v.Width / 2), (int)(v.Top + v.Height / 2)).ToArgb());
			// The label's text in the strip above the data view, in the plot's ForeColor.
			Assert.True(Find(b, plot.ForeColor, 0, 0, b.Width, (int)v.Top)[0] > 50, "label text");
			// "Channel 1" in red in the legend right of the data view.
			Assert.True(Find(b, Color.Red, (int)v.Right + 1, 0, b.Width, b.Height)[0] > 20, "legend entry");
			// White axes with their titles: the X axis line under the data view, and the Y title
			// at the far left.
			Assert.Equal(Color.White.ToArgb(), b.GetPixel((int)(v.Left + v.Width / 2), (int)v.Bottom).ToArgb());
			Assert.True(Find(b, Color.White, 0, (int)v.Top, 17, (int)v.Bottom)[0] > 20, "Y axis title");
			Assert.True(Find(b, Color.White, (int)v.Left, b.Height - 18, (int)v.Right, b.Height)[0] > 20, "X axis title");
		}

		[Fact]
		public void Data_cursor_shows_a_cross_hair_with_a_hint_while_the_mouse_is_over_the_data_view()
		{
			Plot plot = BuildPlot1();
			MethodInfo move = typeof(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic | BindingFlags.Instance);
			MethodInfo leave = typeof(Control).GetMethod("OnMouseLeave", BindingFlags.NonPublic | BindingFlags.Instance);
			Point at = Point.Empty;
			Bitmap b = Draw(plot, () =>
			{
				RectangleF v = plot.m_ViewRectangle;
				at = new Point((int)(v.Left + v.Width / 3), (int)(v.Top + v.Height / 3));
				move.Invoke(plot, new object[] { new MouseEventArgs(MouseButtons.None, 0, at.X, at.Y, 0) });
			});
			RectangleF view = plot.m_ViewRectangle;
			Assert.Equal(Color.White.ToArgb(), b.GetPixel((int)view.Left + 5, at.Y).ToArgb());
			Assert.Equal(Color.White.ToArgb(), b.GetPixel(at.X, (int)view.Bottom - 5).ToArgb());
			Assert.Equal(SystemColors.InfoText.ToArgb(), b.GetPixel(at.X + 8, at.Y + 12).ToArgb());
			Assert.Equal(SystemColors.Info.ToArgb(), b.GetPixel(at.X + 9, at.Y + 9).ToArgb());

			b = Draw(plot, () => leave.Invoke(plot, new object[] { EventArgs.Empty }));
			Assert.Equal(Color.Black.ToArgb(), b.GetPixel((int)view.Left + 5, at.Y).ToArgb());
		}
	}
}
