using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

using Solvonex.Classes;
using Solvonex.Design;
using Solvonex.Instrumentation.Standard;
using Solvonex.Types;

namespace Solvonex.Tests
{
	/// <summary>
	/// GaugeAngular as the program's AFR tab builds it: scale 4 to 24 over 180 degrees, five colour
	/// sections, one pointer.
	/// </summary>
	public class GaugeAngularTests
	{
		/// <summary>The settings of GaugeAngular1 in frmOBDScanMain.Designer.vb.</summary>
		private static GaugeAngular BuildAfrGauge()
		{
			ColorSection s1 = new ColorSection(), s2 = new ColorSection(), s5 = new ColorSection(), s6 = new ColorSection(), s7 = new ColorSection();
			PointerGaugeAngular pointer = new PointerGaugeAngular();
			GaugeAngular g = new GaugeAngular();
			g.LoadingBegin();
			g.BackColor = Color.DarkGoldenrod;
			s1.Color = Color.Lime; s1.Start = 14.0; s1.Stop = 15.4;
			s2.Color = Color.Yellow; s2.Start = 12.0; s2.Stop = 14.0;
			s5.Start = 16.5; s5.Stop = 24.0;
			s6.Start = 4.0; s6.Stop = 12.0;
			s7.Color = Color.Yellow; s7.Start = 15.4; s7.Stop = 16.5;
			g.ColorSections.Add(s1); g.ColorSections.Add(s2); g.ColorSections.Add(s5); g.ColorSections.Add(s6); g.ColorSections.Add(s7);
			g.InnerRadius = 187;
			g.Location = new Point(144, 8);
			g.Name = "GaugeAngular1";
			g.Pointers.Add(pointer);
			g.ScaleDisplay.LineInnerVisible = true;
			g.ScaleDisplay.LineOuterVisible = true;
			g.ScaleDisplay.Margin = 4;
			g.ScaleDisplay.TickMajor.Length = 10;
			g.ScaleDisplay.TickMinor.Length = 2;
			g.ScaleRange.AngleSpan = 180.0;
			g.ScaleRange.Min = 4.0;
			g.ScaleRange.Span = 20.0;
			g.Size = new Size(482, 482);
			g.LoadingEnd();
			return g;
		}

		/// <summary>Shows the gauge on a form and returns what it draws.</summary>
		private static Bitmap Draw(GaugeAngular g)
		{
			using (Form form = new Form())
			{
				form.ClientSize = new Size(640, 500);
				form.Controls.Add(g);
				form.Show();
				Application.DoEvents();
				Bitmap b = new Bitmap(g.Width, g.Height);
				g.DrawToBitmap(b, new Rectangle(0, 0, g.Width, g.Height));
				form.Controls.Remove(g);
				return b;
			}
		}

		/// <summary>The pixel at radius from the gauge centre at the angle of value.</summary>
		private static Color PixelAt(Bitmap b, GaugeAngular g, double value, double radius)
		{
			double a = g.ScaleRange.ValueToAngle(value) * Math.PI / 180;
			return b.GetPixel((int)Math.Round(g.Width / 2.0 + radius * Math.Cos(a)), (int)Math.Round(g.Height / 2.0 - radius * Math.Sin(a)));
		}

		private static bool Near(Color a, Color b)
		{
			return Math.Abs(a.R - b.R) < 40 && Math.Abs(a.G - b.G) < 40 && Math.Abs(a.B - b.B) < 40;
		}

		[Fact]
		public void Value_puts_the_pointer_at_its_angle_and_out_of_range_values_at_the_ends()
		{
			using (GaugeAngular g = BuildAfrGauge())
			{
				Assert.Equal(180.0 - 10.7 / 20 * 180, g.ScaleRange.ValueToAngle(14.7), 9);
				Assert.Equal(14.7, g.ScaleRange.AngleToValue(g.ScaleRange.ValueToAngle(14.7)), 9);

				// 14.7 points at 83.7 degrees, a little right of straight up; 30 and -5 are clamped to
				// the ends, 24 (three o'clock) and 4 (nine o'clock).
				foreach (double value in new[] { 14.7, 30, -5 })
				{
					g.Value.AsDouble = value;
					Bitmap b = Draw(g);
					double shown = Math.Max(4, Math.Min(24, value));
					Assert.True(Near(Color.Red, PixelAt(b, g, shown, 120)), "pointer at " + value);
					Assert.True(Near(Color.DarkGoldenrod, PixelAt(b, g, shown + 3, 120)), "background beside " + value);
				}
				Assert.Equal(-5, g.Value.AsDouble);

				// With no pointer there is no value, and the property grid finds nothing to keep or reset.
				g.Pointers.Clear();
				System.ComponentModel.PropertyDescriptor property = System.ComponentModel.TypeDescriptor.GetProperties(g)["Value"];
				Assert.False(property.ShouldSerializeValue(g));
				property.ResetValue(g);
			}
		}

		[Fact]
		public void Tick_labels_cover_the_range_in_even_steps()
		{
			using (GaugeAngular g = BuildAfrGauge())
			{
				Draw(g);
				string[] labels = g.ScaleDisplay.m_Ticks.Where(t => t.Tick == g.ScaleDisplay.TickMajor).Select(t => t.Text).ToArray();
				double[] values = labels.Select(double.Parse).ToArray();
				Assert.Equal("4", labels.First());
				Assert.Equal("24", labels.Last());
				double step = values[1] - values[0];
				Assert.Contains(step, new[] { 1.0, 2.0, 5.0 });
				Assert.All(values.Zip(values.Skip(1), (a, b) => b - a), d => Assert.Equal(step, d, 9));
				// Four minor ticks between majors.
				Assert.Equal(4 * (labels.Length - 1), g.ScaleDisplay.m_Ticks.Count(t => t.Tick == g.ScaleDisplay.TickMinor));

				// The fixed generator spreads MajorCount labels evenly from Min to Max.
				g.ScaleDisplay.GeneratorStyle = ScaleGeneratorStyle.Fixed;
				g.ScaleDisplay.GeneratorFixed.MajorCount = 6;
				Draw(g);
				Assert.Equal(new[] { "4", "8", "12", "16", "20", "24" }, g.ScaleDisplay.m_Ticks.Where(t => t.Text != null).Select(t => t.Text));
			}
		}

		[Fact]
		public void Colour_sections_are_drawn_in_their_colours_where_they_lie()
		{
			using (GaugeAngular g = BuildAfrGauge())
			{
				g.Value.AsDouble = 14.7;
				Bitmap b = Draw(g);
				// The band runs from InnerRadius + Margin (191) out by TickMajor.Length (10); sample its
				// middle between ticks.
				Assert.True(Near(Color.Red, PixelAt(b, g, 8.5, 196)));
				Assert.True(Near(Color.Yellow, PixelAt(b, g, 13.5, 196)));
				Assert.True(Near(Color.Lime, PixelAt(b, g, 14.7, 196)));
				Assert.True(Near(Color.Yellow, PixelAt(b, g, 15.9, 196)));
				Assert.True(Near(Color.Red, PixelAt(b, g, 20.5, 196)));
				// Below the scale (the lower half) nothing but the background is drawn.
				Assert.Equal(Color.DarkGoldenrod.ToArgb(), b.GetPixel(g.Width / 2 + 100, g.Height / 2 + 100).ToArgb());
			}
		}

		[Fact]
		public void Editor_opens_and_edits_the_scale_span()
		{
			using (GaugeAngular g = BuildAfrGauge())
			{
				g.ShowEditorCustom(false, false);
				using (Form editor = Application.OpenForms.OfType<PlugInEditorForm>().Single())
				{
					PlugInStandard page = ((PlugInEditorForm)editor).SelectedPlugIn;
					Assert.IsType<GaugeAngularEditorPlugIn>(page);
					// Sub-page 3 is "Scale Range"; its Span box writes on Enter.
					Solvonex.Design.Plugin.EditorControls.EditBox span = page.SubPlugIns[3].Controls.OfType<Solvonex.Design.Plugin.EditorControls.EditBox>().Single(c => c.PropertyName == "Span");
					Assert.Equal("20", span.Text);
					span.Text = "10";
					typeof(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(span, new object[] { new KeyPressEventArgs('\r') });
					Assert.Equal(10, g.ScaleRange.Span);
					Assert.Equal(14.0, g.ScaleRange.Max);
				}
			}
		}
	}
}
