using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Xunit;

using Solvonex.Classes;
using Solvonex.Design;
using Solvonex.Design.Plugin.EditorControls;
using Solvonex.Instrumentation.Standard;

namespace Solvonex.Tests
{
	/// <summary>
	/// Led, LedBar, LedSpiral and Odometer: what they light and show for their values.
	/// </summary>
	public class LedOdometerTests
	{
		#region Helpers
		/// <summary>Shows the control on a form and returns what it draws.</summary>
		private static Bitmap Draw(Control control)
		{
			using (Form form = new Form())
			{
				form.ClientSize = new Size(300, 300);
				form.Controls.Add(control);
				form.Show();
				Application.DoEvents();
				Bitmap b = new Bitmap(control.Width, control.Height);
				control.DrawToBitmap(b, new Rectangle(0, 0, control.Width, control.Height));
				form.Controls.Remove(control);
				return b;
			}
		}

		private static int Argb(Color c)
		{
			return c.ToArgb();
		}

		/// <summary>The Led's face, below the reflection.</summary>
		private static Color Face(Led led)
		{
			return Draw(led).GetPixel(16, 22);
		}
		#endregion

		/// <summary>
		/// The Led shows ColorActive when on and the off colour of ColorActive when off (or
		/// ColorInactive without ColorInactiveAuto), and raises ValueChanged only on a change.
		/// </summary>
		[Fact]
		public void LedShowsItsStateColourAndRaisesValueChanged()
		{
			using (Led led = new Led())
			{
				List<bool> changes = new List<bool>();
				led.ValueChanged += (sender, e) => { Assert.Same(led, sender); changes.Add(e.ValueNew); };

				Assert.Equal(Argb(PaintArgs.ToOffColor(Color.Lime)), Argb(Face(led)));
				led.Value.AsBoolean = true;
				led.Value.AsBoolean = true;
				Assert.Equal(Argb(Color.Lime), Argb(Face(led)));
				led.Indicator.ColorActive = Color.Blue;
				Assert.Equal(Argb(Color.Blue), Argb(Face(led)));
				led.Value.AsBoolean = false;
				Assert.Equal(Argb(PaintArgs.ToOffColor(Color.Blue)), Argb(Face(led)));
				led.Indicator.ColorInactiveAuto = false;
				led.Indicator.ColorInactive = Color.Red;
				Assert.Equal(Argb(Color.Red), Argb(Face(led)));
				Assert.Equal(new[] { true, false }, changes);
			}
		}

		/// <summary>
		/// A LedBar of 10 segments over 0 to 100 lights the segments whose start the value passes,
		/// from the bottom, none below the range and all past it; segments in the 70 to 100 colour
		/// section are red, and unlit ones show the off colour.
		/// </summary>
		[Fact]
		public void LedBarLightsTheSegmentsTheValueFills()
		{
			using (LedBar bar = new LedBar())
			{
				ColorSection red = new ColorSection();
				red.Start = 70; red.Stop = 100; red.Color = Color.Red;
				bar.ColorSections.Add(red);
				bar.Segments.Thickness = 3;
				bar.Segments.Separation = 1;
				// Inner height 39 = 10 segments of 3 with 9 gaps of 1, inside the 2-pixel outline.
				bar.Size = new Size(16, 43);
				Assert.Equal(10, bar.Segments.CountDesired);

				foreach (var c in new[] { new { Value = -5.0, Lit = 0 }, new { Value = 0.0, Lit = 0 }, new { Value = 35.0, Lit = 4 }, new { Value = 100.0, Lit = 10 }, new { Value = 150.0, Lit = 10 } })
				{
					bar.Value.AsDouble = c.Value;
					Bitmap b = Draw(bar);
					for (int i = 0; i < 10; i++)
					{
						Color on = (i >= 7) ? Color.Red : Color.Lime;
						Color expected = (i < c.Lit) ? on : PaintArgs.ToOffColor(on);
						Assert.True(Argb(expected) == Argb(b.GetPixel(8, 39 - 4 * i)), string.Format("value {0}, segment {1}", c.Value, i));
					}
					Assert.Equal(Argb(Color.Black), Argb(b.GetPixel(8, 0)));
				}
			}
		}

		/// <summary>
		/// A LedSpiral with a ring of radius 30 to 45 has 31 segments round its full circle,
		/// clockwise from nine o'clock; it lights those whose start the value passes, in the colour
		/// of their section, counting from the scale's Min.
		/// </summary>
		[Fact]
		public void LedSpiralLightsTheSegmentsTheValueFills()
		{
			using (LedSpiral spiral = new LedSpiral())
			{
				ColorSection red = new ColorSection();
				red.Start = 50; red.Stop = 100; red.Color = Color.Red;
				spiral.ColorSections.Add(red);
				spiral.Size = new Size(92, 92);
				Assert.Equal(30, spiral.InnerRadius);

				double pitch = 100.0 / 186 * 6;
				foreach (var c in new[] { new { Min = 0.0, Value = 0.0, Lit = 0 }, new { Min = 0.0, Value = 50.0, Lit = 16 }, new { Min = 0.0, Value = 150.0, Lit = 31 }, new { Min = -50.0, Value = 0.0, Lit = 16 } })
				{
					spiral.ScaleRange.Min = c.Min;
					spiral.Value.AsDouble = c.Value;
					Bitmap b = Draw(spiral);
					for (int x = 0; x < 31; x++)
					{
						double angle = (180 - 3.6 * (x * pitch + pitch / 4)) * Math.PI / 180;
						Color pixel = b.GetPixel((int)Math.Round(46 + 37.5 * Math.Cos(angle)), (int)Math.Round(46 - 37.5 * Math.Sin(angle)));
						Color on = (c.Min + x * pitch >= 50) ? Color.Red : Color.Lime;
						Color expected = (x < c.Lit) ? on : PaintArgs.ToOffColor(on);
						Assert.True(Argb(expected) == Argb(pixel), string.Format("value {0}, segment {1}: {2}", c.Value, x, pixel));
					}
				}
			}
		}

		/// <summary>
		/// The Odometer shows its value times ten in five cells, the last in the tenths' colours; a
		/// digit rolls towards the next while the fraction grows, and so does every digit above
		/// a run of nines.
		/// </summary>
		[Fact]
		public void OdometerShowsTheValuesDigits()
		{
			Func<double, Bitmap[]> cells = value =>
			{
				Bitmap drawn;
				using (Odometer odometer = new Odometer())
				{
					odometer.Size = new Size(100, 24);
					odometer.Value.AsDouble = value;
					drawn = Draw(odometer);
				}
				return Enumerable.Range(0, 5).Select(i => drawn.Clone(new Rectangle(i * 20, 0, 20, 24), drawn.PixelFormat)).ToArray();
			};
			Func<Bitmap, Bitmap, bool> same = (x, y) => Enumerable.Range(0, 20 * 24).All(i => x.GetPixel(i % 20, i / 20) == y.GetPixel(i % 20, i / 20));

			Bitmap[] a = cells(123.4), b = cells(432.1), rolling = cells(129.95), negative = cells(-123.4);
			// "01234" and "04321": equal digits draw alike, wherever they stand.
			Assert.True(same(a[0], b[0]));
			Assert.True(same(a[2], b[3]));
			Assert.True(same(a[3], b[2]));
			Assert.False(same(a[1], a[2]));
			Assert.False(same(a[4], b[4]));
			// The tenths cell is grey with white digits.
			Assert.Contains(Enumerable.Range(0, 20 * 24), i => Argb(a[4].GetPixel(i % 20, i / 20)) == Argb(Color.White));
			// 1299.5 tenths: the 9s and the 2 above them are half way round, the 1 stands still.
			Assert.True(same(rolling[1], a[1]));
			Assert.False(same(rolling[2], a[2]));
			// A negative value has no cell for its sign and shows its digits.
			Assert.True(Enumerable.Range(0, 5).All(i => same(negative[i], a[i])));
		}

		/// <summary>
		/// The Led's editor opens on the Led page with its Indicator page, whose ColorActive field
		/// changes the lit colour.
		/// </summary>
		[Fact]
		public void LedEditorChangesTheActiveColour()
		{
			using (Form form = new Form())
			using (Led led = new Led())
			{
				led.Value.AsBoolean = true;
				form.Controls.Add(led);
				form.Show();
				led.ShowEditorCustom(false, false);
				Application.DoEvents();
				PlugInEditorForm editor = Application.OpenForms.OfType<PlugInEditorForm>().Single();
				try
				{
					Assert.Equal("Led", editor.Text);
					TreeView tree = editor.Controls.OfType<TreeView>().Single();
					tree.SelectedNode = Flatten(tree.Nodes).Single(n => n.Text == "Indicator");
					ColorPicker picker = editor.SelectedPlugIn.Controls.OfType<ColorPicker>().Single(p => p.PropertyName == "ColorActive");
					picker.SelectedItem = Color.Red;
					Assert.Equal(Color.Red, led.Indicator.ColorActive);
					form.Controls.Remove(led);
					Assert.Equal(Argb(Color.Red), Argb(Face(led)));
				}
				finally
				{
					editor.Close();
				}
			}
		}

		private static TreeNode[] Flatten(TreeNodeCollection nodes)
		{
			return nodes.Cast<TreeNode>().SelectMany(n => new[] { n }.Concat(Flatten(n.Nodes))).ToArray();
		}
	}
}
