using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Xunit;

using Solvonex.Classes;
using Solvonex.Design;
using Solvonex.Instrumentation.Standard;
using E = Solvonex.Design.Plugin.EditorControls;
using Solvonex.Types;

namespace Solvonex.Tests
{
	/// <summary>
	/// GaugeLinear, Thermometer, Knob and Slider with their default settings: where a value is
	/// drawn, and for Knob and Slider what mouse and keys do to the value and its event.
	/// </summary>
	public class LinearKnobTests
	{
		private class TestKnob : Knob
		{
			public void Mouse(string what, PointF p)
			{
				MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, (int)Math.Round(p.X), (int)Math.Round(p.Y), 0);
				if (what == "down") OnMouseDown(e); else if (what == "move") OnMouseMove(e); else OnMouseUp(e);
			}
			public void Key(Keys k) { OnKeyDown(new KeyEventArgs(k)); OnKeyUp(new KeyEventArgs(k)); }
			public void Wheel(int delta) { OnMouseWheel(new MouseEventArgs(MouseButtons.None, 0, 0, 0, delta)); }
		}

		private class TestSlider : Slider
		{
			public void Mouse(string what, int x, int y)
			{
				MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, x, y, 0);
				if (what == "down") OnMouseDown(e); else if (what == "move") OnMouseMove(e); else OnMouseUp(e);
			}
			public void Key(Keys k) { OnKeyDown(new KeyEventArgs(k)); OnKeyUp(new KeyEventArgs(k)); }
		}

		/// <summary>Shows the control alone on a form; disposing the form disposes it.</summary>
		private static Form Show(Control c)
		{
			Form form = new Form();
			form.ClientSize = new Size(300, 300);
			form.Controls.Add(c);
			form.Show();
			return form;
		}

		/// <summary>What the control draws now.</summary>
		private static Bitmap Snap(Control c)
		{
			Application.DoEvents();
			Bitmap b = new Bitmap(c.Width, c.Height);
			c.DrawToBitmap(b, new Rectangle(0, 0, c.Width, c.Height));
			return b;
		}

		private static bool Reddish(Color c) { return c.R > 120 && c.R - c.G > 60 && c.R - c.B > 60; }

		private static bool Bluish(Color c) { return c.B > 120 && c.B - c.R > 60; }

		/// <summary>Records each ValueChanged as who made the change and the rounded new value.</summary>
		private static List<string> Record(Action<Delegates.ValueDoubleEventHandler> hook)
		{
			List<string> events = new List<string>();
			hook((s, e) => events.Add(((ControlBase)s).EventSource + " " + Math.Round(e.ValueNew)));
			return events;
		}

		[Fact]
		public void GaugeLinear_draws_its_pointer_at_the_value_and_past_the_range_at_the_ends()
		{
			GaugeLinear g = new GaugeLinear();
			g.Pointers.Add(new PointerGaugeLinear());
			using (Form form = Show(g))
			{
				// Scale 0..100 from the bottom (y 200) to the top (y 0); the pointer (Size 5) keeps a
				// 5 pixel strip left of the ticks and reaches across the 10 pixel tick band.
				foreach (double value in new[] { 25.0, 150.0, -20.0 })
				{
					g.Value.AsDouble = value;
					Bitmap b = Snap(g);
					double shown = Math.Max(0, Math.Min(100, value));
					int y = Math.Max(1, Math.Min(198, (int)Math.Round(200 - shown * 2)));
					Assert.True(Reddish(b.GetPixel(10, y)), "stem at " + value);
					Assert.True(Reddish(b.GetPixel(2, y)), "bar at " + value);
					Assert.False(Reddish(b.GetPixel(10, y < 100 ? y + 20 : y - 20)), "beside " + value);
				}
				Assert.Equal(-20, g.Pointers[0].Value.AsDouble);
			}
		}

		[Fact]
		public void GaugeLinear_raises_ValueChanged_for_its_first_pointer_only_while_it_holds_it()
		{
			using (GaugeLinear g = new GaugeLinear())
			{
				PointerGaugeLinear p = new PointerGaugeLinear();
				List<string> events = Record(h => g.ValueChanged += h);
				Assert.Null(g.Value);
				g.Pointers.Add(p);
				g.Value.AsDouble = 40;
				g.Pointers.RemoveAt(0);
				p.Value.AsDouble = 60;
				Assert.Equal(new[] { "Source 40" }, events);
			}
		}

		/// <summary>The first row from the top where the tube's centre column is red.</summary>
		private static int LiquidTop(Bitmap b, Thermometer t)
		{
			// The tube is found above the middle of the bulb, which is always filled.
			int row = t.Height - t.Pointer.BulbWidth / 2;
			int[] red = Enumerable.Range(0, b.Width).Where(x => Reddish(b.GetPixel(x, row))).ToArray();
			Assert.NotEmpty(red);
			int x0 = (red.First() + red.Last()) / 2;
			return Enumerable.Range(0, b.Height).First(y => Reddish(b.GetPixel(x0, y)));
		}

		[Fact]
		public void Thermometer_fills_its_tube_to_the_value_and_stops_at_the_ends_past_the_range()
		{
			Thermometer t = new Thermometer();
			using (Form form = Show(t))
			{
				// The scale runs from the top (0) to the bulb (203 - 24 = 179).
				t.Value.AsDouble = 25;
				Assert.InRange(LiquidTop(Snap(t), t), 179 * 0.75 - 3, 179 * 0.75 + 1);
				t.Value.AsDouble = 75;
				Assert.InRange(LiquidTop(Snap(t), t), 179 * 0.25 - 3, 179 * 0.25 + 1);
				t.Value.AsDouble = 130;
				Assert.Equal(0, LiquidTop(Snap(t), t));
				// Below the range only the bulb is filled.
				t.Value.AsDouble = -40;
				Assert.InRange(LiquidTop(Snap(t), t), 179, 181);
			}
		}

		/// <summary>The client point at radius from the knob's centre at the angle of value.</summary>
		private static PointF KnobPoint(Knob k, double value, double radius)
		{
			return Math2.ToRotatedPoint(k.ScaleRange.ValueToAngle(value), radius, new Point(k.Width / 2, k.Height / 2));
		}

		[Fact]
		public void Knob_draws_its_pointer_dot_at_the_angle_of_the_value_and_past_the_range_at_the_ends()
		{
			Knob k = new Knob();
			using (Form form = Show(k))
			{
				// The dot (Size 5, Margin 5) lies 25.5 pixels from the centre of the 33 pixel body.
				foreach (double value in new[] { 30.0, 140.0, -10.0 })
				{
					k.Value.AsDouble = value;
					Bitmap b = Snap(k);
					double shown = Math.Max(0, Math.Min(100, value));
					PointF dot = KnobPoint(k, shown, 25.5);
					Assert.True(Reddish(b.GetPixel((int)Math.Round(dot.X), (int)Math.Round(dot.Y))), "dot at " + value);
					PointF away = KnobPoint(k, shown < 50 ? shown + 20 : shown - 20, 25.5);
					Assert.False(Reddish(b.GetPixel((int)Math.Round(away.X), (int)Math.Round(away.Y))), "beside " + value);
				}
			}
		}

		[Fact]
		public void Knob_turns_by_mouse_drag_wheel_and_keys_and_tells_the_user_from_code()
		{
			TestKnob k = new TestKnob();
			List<string> events = Record(h => k.ValueChanged += h);
			using (Form form = Show(k))
			{
				k.Value.AsDouble = 50;
				Snap(k);
				// IncrementalAngle: pressing alone changes nothing; turning 27 degrees clockwise
				// adds 27 / 270 of the span, wherever the drag starts.
				k.UIControl.MouseControlStyle = MouseControlStyleKnob.IncrementalAngle;
				k.Mouse("down", KnobPoint(k, 20, 30));
				Assert.Equal(50, k.Value.AsDouble, 6);
				k.Mouse("move", KnobPoint(k, 30, 30));
				k.Mouse("up", KnobPoint(k, 30, 30));
				Assert.Equal(60, k.Value.AsDouble, 0);

				// DragToDestination: the value follows the angle of the mouse.
				k.UIControl.MouseControlStyle = MouseControlStyleKnob.DragToDestination;
				k.Mouse("down", KnobPoint(k, 80, 30));
				k.Mouse("up", KnobPoint(k, 80, 30));
				Assert.Equal(80, k.Value.AsDouble, 0);

				k.Value.AsDouble = 10;
				k.Key(Keys.Up);
				Assert.Equal(11, k.Value.AsDouble, 6);
				k.Key(Keys.Prior);
				Assert.Equal(21, k.Value.AsDouble, 6);
				k.Key(Keys.End);
				Assert.Equal(100, k.Value.AsDouble);
				k.Key(Keys.Right);
				Assert.Equal(100, k.Value.AsDouble);
				k.Wheel(-120);
				Assert.Equal(99, k.Value.AsDouble, 6);

				Assert.Equal(new[] { "Source 50", "User 60", "User 80", "Source 10", "User 11", "User 21", "User 100", "User 99" }, events);

				k.UIControl.KeyboardEnabled = false;
				k.Key(Keys.Down);
				Assert.Equal(99, k.Value.AsDouble, 6);
			}
		}

		/// <summary>The client y of value on the default slider scale: 5 to 198 of 203.</summary>
		private static double SliderY(double value) { return 198 - value / 100 * 193; }

		[Fact]
		public void Slider_draws_its_pointer_at_the_value_and_past_the_range_at_the_ends()
		{
			Slider s = new Slider();
			s.Pointer.Color = Color.Blue;
			using (Form form = Show(s))
			{
				// The pointer (22 x 11) slides in the strip at the right, the scale left of it.
				foreach (double value in new[] { 40.0, 120.0, -30.0 })
				{
					s.Value.AsDouble = value;
					Bitmap b = Snap(s);
					int y = (int)Math.Round(SliderY(Math.Max(0, Math.Min(100, value))));
					Assert.True(Bluish(b.GetPixel(s.Width - 18, y + 3)), "pointer at " + value);
					Assert.True(Bluish(b.GetPixel(s.Width - 4, y - 3)), "pointer at " + value);
					Assert.False(Bluish(b.GetPixel(s.Width - 18, y < 100 ? y + 15 : y - 15)), "beside " + value);
				}
			}
		}

		[Fact]
		public void Slider_moves_by_click_drag_and_keys_and_tells_the_user_from_code()
		{
			TestSlider s = new TestSlider();
			List<string> events = Record(h => s.ValueChanged += h);
			using (Form form = Show(s))
			{
				Snap(s);
				// ClickToGoto: the pointer jumps to the clicked point and follows the drag, stopping
				// at the ends.
				s.Mouse("down", 10, (int)Math.Round(SliderY(75)));
				Assert.Equal(75, s.Value.AsDouble, 0);
				s.Mouse("move", 10, -50);
				s.Mouse("up", 10, -50);
				Assert.Equal(100, s.Value.AsDouble);

				// DragPerPixel: the value moves by the dragged distance from where it was.
				s.UIControl.MouseControlStyle = MouseControlStyleSlider.DragPerPixel;
				s.Value.AsDouble = 50;
				s.Mouse("down", 10, 20);
				Assert.Equal(50, s.Value.AsDouble);
				s.Mouse("move", 10, 20 + 193 / 4);
				s.Mouse("up", 10, 20 + 193 / 4);
				Assert.Equal(50 - 48 / 193.0 * 100, s.Value.AsDouble, 6);

				s.Value.AsDouble = 25;
				s.Key(Keys.Up);
				Assert.Equal(26, s.Value.AsDouble, 6);
				s.Key(Keys.PageDown);
				Assert.Equal(16, s.Value.AsDouble, 6);
				s.Key(Keys.Home);
				Assert.Equal(0, s.Value.AsDouble);

				Assert.Equal(new[] { "User 75", "User 100", "Source 50", "User 25", "Source 25", "User 26", "User 16", "User 0" }, events);
			}
		}

		[Fact]
		public void Editors_open_and_edit_their_pointer_and_scale_pages()
		{
			GaugeLinear g = new GaugeLinear();
			Thermometer t = new Thermometer();
			Knob k = new Knob();
			Slider s = new Slider();
			Check(g, typeof(GaugeLinearEditorPlugIn), 2, "Margin", 3, () => g.ScaleDisplay.Margin);
			Check(t, typeof(ThermometerEditorPlugIn), 1, "BulbWidth", 30, () => t.Pointer.BulbWidth);
			Check(k, typeof(KnobEditorPlugIn), 1, "Size", 8, () => k.Pointer.Size);
			Check(s, typeof(SliderEditorPlugIn), 1, "Height", 15, () => s.Pointer.Height);
		}

		/// <summary>Opens the control's editor and sets a number on one of its sub-pages.</summary>
		private static void Check(ControlBase c, Type pageType, int subPage, string property, int value, Func<int> read)
		{
			using (c)
			{
				c.ShowEditorCustom(false, false);
				using (Form editor = Application.OpenForms.OfType<PlugInEditorForm>().Single())
				{
					PlugInStandard page = ((PlugInEditorForm)editor).SelectedPlugIn;
					Assert.IsType(pageType, page);
					E.NumericUpDown box = page.SubPlugIns[subPage].Controls.OfType<E.NumericUpDown>().Single(n => n.PropertyName == property);
					Assert.Equal(read(), (int)box.Value);
					box.Value = value;
					Assert.Equal(value, read());
				}
			}
		}
	}
}
