/*
 * Drives the slider, LED and panel switches by calling their protected input handlers from small
 * subclasses, then checks the resulting Value, the ValueChanged events collected in order, and
 * pixels from a rendered snapshot. Each control sits on a shown Form so it can be drawn. Snap
 * renders the control and crops off the border, so test coordinates line up with the ones the
 * Mouse helpers shift by Border.Thickness. Private layout fields are read by reflection to find
 * scale positions and the knob centre. The last test builds each control's editor plug-in and sets
 * editor controls by name, then checks that the edits reach the switch.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Reflection;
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
	/// SwitchSlider, SwitchLed and SwitchPanel worked through their own input handlers (the
	/// protected On... methods, in client coordinates) and checked by their value, events and
	/// pixels.
	/// </summary>
	public class SwitchPanelTests
	{
		/// <summary>
		/// Exposes the slider's protected handlers; callers pass inner coordinates, and
		/// Border.Thickness is added so they match the cropped bitmap from Snap.
		/// </summary>
		private class Slide : SwitchSlider
		{
			public void Mouse(string what, int x, int y)
			{
				MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, x + Border.Thickness, y + Border.Thickness, 0);
				// Any word other than "down" or "move" is treated as a release.
				if (what == "down") OnMouseDown(e); else if (what == "move") OnMouseMove(e); else OnMouseUp(e);
			}
			public void Key(Keys k) { OnKeyDown(new KeyEventArgs(k)); OnKeyUp(new KeyEventArgs(k)); }
			/// <summary>
			/// A wheel event carries no position; only the delta counts, 120 being one notch in
			/// WinForms.
			/// </summary>
			public void Wheel(int delta) { OnMouseWheel(new MouseEventArgs(MouseButtons.None, 0, 0, 0, delta)); }
		}

		/// <summary>
		/// Unlike Slide and Panel3, the coordinates reach the handlers unchanged, so they are
		/// client coordinates; anything but "down" is a release.
		/// </summary>
		private class Push : SwitchLed
		{
			public void Mouse(string what, int x, int y)
			{
				MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, x, y, 0);
				if (what == "down") OnMouseDown(e); else OnMouseUp(e);
			}
			public void Key(Keys k) { OnKeyDown(new KeyEventArgs(k)); OnKeyUp(new KeyEventArgs(k)); }
			public void Wheel(int delta) { OnMouseWheel(new MouseEventArgs(MouseButtons.None, 0, 0, 0, delta)); }
		}

		private class Panel3 : SwitchPanel
		{
			public void Mouse(string what, PointF p)
			{
				MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, (int)p.X + Border.Thickness, (int)p.Y + Border.Thickness, 0);
				if (what == "down") OnMouseDown(e); else if (what == "move") OnMouseMove(e); else OnMouseUp(e);
			}
			public void Key(Keys k) { OnKeyDown(new KeyEventArgs(k)); OnKeyUp(new KeyEventArgs(k)); }
			public void Wheel(int delta) { OnMouseWheel(new MouseEventArgs(MouseButtons.None, 0, 0, 0, delta)); }
			/// <summary>
			/// Reads SwitchPanel's private m_PointerCenterPoint by reflection; the tests treat it
			/// as inner coordinates, like the bitmap from Snap and the points given to Mouse.
			/// </summary>
			public Point Center { get { return (Point)typeof(SwitchPanel).GetField("m_PointerCenterPoint", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(this); } }
		}

		/// <summary>
		/// Hosts the control on a shown 300×300 form so it has a handle and can render; the caller
		/// disposes the form.
		/// </summary>
		private static Form Show(Control c)
		{
			Form form = new Form();
			form.ClientSize = new Size(300, 300);
			form.Controls.Add(c);
			form.Show();
			return form;
		}

		/// <summary>What the control draws now, in inner coordinates (offset is the border).</summary>
		private static Bitmap Snap(Control c, int offset)
		{
			// Lets pending messages, such as a repaint after a value change, run before the
			// control is rendered.
			Application.DoEvents();
			Bitmap b = new Bitmap(c.Width, c.Height);
			c.DrawToBitmap(b, new Rectangle(0, 0, c.Width, c.Height));
			// Crops offset pixels from every side: with offset 2, an 80×104 control gives a 76×100
			// image whose (0,0) is the first pixel inside the border.
			Bitmap inner = new Bitmap(c.Width - 2 * offset, c.Height - 2 * offset);
			using (Graphics g = Graphics.FromImage(inner)) g.DrawImage(b, -offset, -offset);
			b.Dispose();
			return inner;
		}

		private static bool Near(Color a, Color b)
		{
			// Each of R, G and B may differ by up to 49; alpha is not compared.
			return Math.Abs(a.R - b.R) < 50 && Math.Abs(a.G - b.G) < 50 && Math.Abs(a.B - b.B) < 50;
		}

		private static bool AnyPixel(Bitmap b, RectangleF r, Color c)
		{
			// Clamps the rectangle to the bitmap, truncating its left and top, and returns on the
			// first matching pixel; an empty rectangle, or one wholly outside the bitmap, gives
			// false.
			for (int x = (int)Math.Max(0, r.Left); x < Math.Min(b.Width, r.Right); x++)
				for (int y = (int)Math.Max(0, r.Top); y < Math.Min(b.Height, r.Bottom); y++)
					if (Near(b.GetPixel(x, y), c)) return true;
			return false;
		}

		private static int Field(object o, string name)
		{
			// Looks the private int field up on the base type, so o must be a direct subclass
			// instance such as Slide; if the field is renamed, GetField returns null and the test
			// fails.
			return (int)o.GetType().BaseType.GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
		}

		private static PointF Middle(RectangleF r)
		{
			return new PointF(r.X + r.Width / 2, r.Y + r.Height / 2);
		}

		[Fact]
		public void Slider_goes_to_the_clicked_or_dragged_position_and_by_keys_and_draws_it()
		{
			using Slide s = new Slide();
			s.Size = new Size(80, 104);
			foreach (string t in new[] { "Off", "Low", "Mid", "High" }) { ScaleDiscreetItem item = new ScaleDiscreetItem(); item.Text = t; s.Items.Add(item); }
			s.Pointer.Color = Color.Orange;
			s.ScaleDisplay.TextActiveForeColor = Color.Red;
			s.ScaleDisplay.TextInactiveForeColor = Color.Blue;
			List<int> changes = new List<int>();
			s.ValueChanged += (o, e) => { Assert.Same(s, o); changes.Add(e.ValueNew); };
			using Form form = Show(s);
			Bitmap b = Snap(s, s.Border.Thickness);

			// Four items leave three gaps, so one unit is a third of the scale height, and y(i) is
			// the pixel row of position i counted up from m_ScaleBottom. For example, with bottom
			// 90 and scale height 72, unit is 24 and y(2) is 42.
			int bottom = Field(s, "m_ScaleBottom"), unit = Field(s, "m_ScaleHeight") / 3;
			Func<int, int> y = i => bottom - i * unit;
			// label and bar are thin bands around row y(i): the text at x 26 to 66 and the pointer
			// bar at x 4 to 22.
			Func<int, RectangleF> label = i => new RectangleF(26, y(i) - 5, 40, 10);
			Func<int, RectangleF> bar = i => new RectangleF(4, y(i) - 3, 18, 6);
			// At the start the value is 0, so the orange pointer and the red active text appear at
			// position 0 only.
			Assert.True(AnyPixel(b, bar(0), Color.Orange));
			Assert.False(AnyPixel(b, bar(2), Color.Orange));
			Assert.True(AnyPixel(b, label(0), Color.Red));
			Assert.False(AnyPixel(b, label(2), Color.Red));

			// ClickToGoto: the press goes to the nearest position and the pointer follows the drag.
			s.Mouse("down", 10, y(2) + 4);
			// The press was 4 pixels below position 2, yet 2 is selected as the nearest position.
			Assert.Equal(2, s.Value.AsInteger);
			s.Mouse("move", 10, y(3)); s.Mouse("up", 10, y(3));
			b = Snap(s, s.Border.Thickness);
			Assert.True(AnyPixel(b, bar(3), Color.Orange));
			Assert.False(AnyPixel(b, bar(0), Color.Orange));
			Assert.True(AnyPixel(b, label(3), Color.Red));
			// Position 0, no longer selected, now draws its text in the inactive blue.
			Assert.True(AnyPixel(b, label(0), Color.Blue));

			// DragToDestination: the pointer moves one position per unit dragged, wherever pressed.
			s.UIControl.MouseControlStyle = MouseControlStyleSwitchSlider.DragToDestination;
			// Starting from 3, a press at position 0 dragged two units downward lowers the value
			// by two to 1, even though the press was far from the pointer.
			s.Mouse("down", 10, y(0)); s.Mouse("move", 10, y(0) + 2 * unit); s.Mouse("up", 10, y(0) + 2 * unit);
			Assert.Equal(1, s.Value.AsInteger);

			s.Key(Keys.Up); s.Key(Keys.Home); s.Key(Keys.End); s.Key(Keys.PageDown); s.Key(Keys.Down);
			s.Wheel(-120); s.Wheel(120);
			// The click and drags give 2, 3 and 1; Up, Home, End, PageDown and Down give 2, 0, 3,
			// 1 and 0; the two wheel notches then add a single entry, 1.
			Assert.Equal(new[] { 2, 3, 1, 2, 0, 3, 1, 0, 1 }, changes.ToArray());

			// With one item left a drag stays on it.
			s.Items.RemoveAt(3); s.Items.RemoveAt(2); s.Items.RemoveAt(1);
			// Called for its DoEvents and rendering after the item list shrinks and before the
			// drag.
			Snap(s, s.Border.Thickness);
			s.Mouse("down", 10, 50); s.Mouse("move", 10, 10); s.Mouse("up", 10, 10);
			Assert.Equal(0, s.Value.AsInteger);
		}

		[Fact]
		public void Led_switch_toggles_or_acts_momentarily_and_lights_its_strip()
		{
			using Push l = new Push();
			List<bool> changes = new List<bool>();
			l.ValueChanged += (o, e) => { Assert.Same(l, o); changes.Add(e.ValueNew); };
			using Form form = Show(l);
			// The crop removes both the outer border and the switch's own BorderThickness, so the
			// strip coordinates lie inside both.
			int offset = l.Border.Thickness + l.BorderThickness;
			// Samples one fixed pixel of the indicator strip from a fresh render, so it depends on
			// the default size and indicator layout.
			Func<Color> strip = () => Snap(l, offset).GetPixel(19, 24);
			// The off colour is derived from the active colour by PaintArgs.ToOffColor, so these
			// checks compare exact ARGB values rather than using Near.
			Color on = l.Indicator.ColorActive, off = PaintArgs.ToOffColor(on);
			Assert.Equal(off.ToArgb(), strip().ToArgb());

			l.Mouse("down", 24, 20); l.Mouse("up", 24, 20);
			Assert.True(l.Value.AsBoolean);
			Assert.Equal(on.ToArgb(), strip().ToArgb());
			l.Key(Keys.Space);
			Assert.False(l.Value.AsBoolean);
			// Released outside the switch, a press does not toggle.
			l.Mouse("down", 24, 20); l.Mouse("up", 120, 120);
			Assert.False(l.Value.AsBoolean);

			// Momentary: on while pressed, off again on release.
			l.MomentaryStyle = SwitchMomentaryStyle.Value;
			l.Mouse("down", 24, 20);
			Assert.True(l.Value.AsBoolean);
			Assert.Equal(on.ToArgb(), Snap(l, offset).GetPixel(20, 25).ToArgb());
			l.Mouse("up", 24, 20);
			Assert.False(l.Value.AsBoolean);
			Assert.Equal(off.ToArgb(), strip().ToArgb());

			l.Wheel(120); l.Wheel(120);
			// Five entries: click, Space, momentary press and momentary release, then the two
			// wheel notches add only one, true.
			Assert.Equal(new[] { true, false, true, false, true }, changes.ToArray());
		}

		[Fact]
		public void Panel_turns_its_knob_to_the_clicked_label_or_by_turning_keys_and_wheel()
		{
			using Panel3 p = new Panel3();
			List<int> changes = new List<int>();
			p.ValueChanged += (o, e) => { Assert.Same(p, o); changes.Add(e.ValueNew); };
			using Form form = Show(p);
			Rectangle[] labels = null;
			Bitmap b = null;
			// Each snap refreshes both the bitmap and the three label click rectangles, which can
			// move after a change such as PositionCount.
			Action snap = () => { b = Snap(p, p.Border.Thickness); labels = new[] { p.Panel.PositionClickRect1, p.Panel.PositionClickRect2, p.Panel.PositionClickRect3 }; };
			// Samples 14 pixels from the knob centre at the angle 90 − (i − 1)·45 given to
			// Math2.ToRotatedPoint: 135 for position 0, 90 for 1 and 45 for 2.
			Func<int, Color> toward = i => { PointF t = Math2.ToRotatedPoint(90 - (i - 1) * 45, 14, p.Center); return b.GetPixel((int)t.X, (int)t.Y); };
			Action<int> drawn = i =>
			{
				for (int j = 0; j < 3; j++)
				{
					// For selected position i, the handle colour must appear toward i and toward
					// no other position; only label i may hold the active text colour, and every
					// label must show its own colour.
					Assert.Equal(i == j, Near(toward(j), p.Pointer.HandleColor));
					Assert.Equal(i == j, AnyPixel(b, labels[j], p.Panel.ForeColorActive));
					Assert.True(AnyPixel(b, labels[j], i == j ? p.Panel.ForeColorActive : p.Panel.ForeColorInactive));
				}
			};
			snap();
			drawn(0);
			// Label 1 lies wholly above label 0, label 0 is left of label 2, and label 0 ends more
			// than 20 pixels above the centre.
			Assert.True(labels[1].Bottom <= labels[0].Top && labels[0].Right < labels[2].Left && labels[0].Bottom < p.Center.Y - 20);

			p.Mouse("down", Middle(labels[2])); p.Mouse("up", Middle(labels[2]));
			Assert.Equal(2, p.Value.AsInteger);
			snap();
			drawn(2);
			// Sets the value to 1, the starting point for the turning checks.
			p.Mouse("down", Middle(labels[1])); p.Mouse("up", Middle(labels[1]));

			// Turning the knob a quarter to the right steps once, but only when turning is allowed.
			Point c = p.Center;
			// A press 15 above the centre, moved to 15 right of it, is a quarter turn clockwise on
			// screen.
			p.Mouse("down", new PointF(c.X, c.Y - 15)); p.Mouse("move", new PointF(c.X + 15, c.Y)); p.Mouse("up", new PointF(c.X + 15, c.Y));
			Assert.Equal(1, p.Value.AsInteger);
			p.UIControl.MouseControlStyle = MouseControlStyleSwitchPanel.All;
			p.Mouse("down", new PointF(c.X, c.Y - 15)); p.Mouse("move", new PointF(c.X + 15, c.Y)); p.Mouse("up", new PointF(c.X + 15, c.Y));
			Assert.Equal(2, p.Value.AsInteger);

			p.Key(Keys.Home); p.Key(Keys.Right); p.Key(Keys.End); p.Key(Keys.PageDown); p.Wheel(120);
			p.Panel.PositionCount = 2;
			p.Key(Keys.End);
			// Eight entries: 2 and 1 from the labels, 2 from the allowed turn, then 0, 1, 2, 0 and
			// 1 from Home, Right, End, PageDown and Wheel. The turn in the default style adds
			// nothing, and neither does End after PositionCount becomes 2.
			Assert.Equal(new[] { 2, 1, 2, 0, 1, 2, 0, 1 }, changes.ToArray());
			snap();
			Assert.True(Near(toward(2), p.Pointer.HandleColor));
			// With two positions the third click rectangle is empty and the remaining labels share
			// a top edge; the handle is still sampled at position 2's angle.
			Assert.True(labels[2].IsEmpty && labels[0].Top == labels[1].Top);
		}

		/// <summary>The page under root reached through the sub-page captions in path.</summary>
		private static PlugInStandard Page(PlugInStandard root, params string[] path)
		{
			// Each caption's index in SubPlugInCaptions is used to pick from SubPlugIns, so the
			// two lists must line up by index.
			foreach (string caption in path) root = root.SubPlugIns[root.SubPlugInCaptions.IndexOf(caption)];
			return root;
		}

		private static T Find<T>(Control page, string name) where T : Control
		{
			// Searches the page and all its descendants and takes the first match; Controls.Find
			// returns an empty array when nothing matches, so a missing name throws here.
			return (T)page.Controls.Find(name, true)[0];
		}

		[Fact]
		public void Editors_open_with_every_page_and_edit_the_three_switches()
		{
			using SwitchSlider s = new SwitchSlider();
			using SwitchLed l = new SwitchLed();
			using SwitchPanel p = new SwitchPanel();
			// Each plug-in comes from the switch's ISupportUITypeEditor implementation, and its
			// editor form is built before any page is used; each editor control set below is
			// expected to write straight to the switch.
			PlugInStandard sp = ((ISupportUITypeEditor)s).GetPlugIn(), lp = ((ISupportUITypeEditor)l).GetPlugIn(), pp = ((ISupportUITypeEditor)p).GetPlugIn();
			using PlugInEditorForm sf = new PlugInEditorForm(sp, "Switch Slider", s, false), lf = new PlugInEditorForm(lp, "Switch Led", l, false), pf = new PlugInEditorForm(pp, "Switch Panel", p, false);

			Find<E.ComboBox>(Page(sp, "UI Control"), "MouseControlStyleComboBox").SelectedItem = MouseControlStyleSwitchSlider.DragToDestination;
			Find<E.NumericUpDown>(Page(sp, "Pointer"), "WidthNumericUpDown").Value = 30;
			Find<E.ComboBox>(Page(sp, "Scale Display"), "DirectionComboBox").SelectedItem = SideDirection.Right;
			Assert.Equal(new object[] { MouseControlStyleSwitchSlider.DragToDestination, 30, SideDirection.Right },
				new object[] { s.UIControl.MouseControlStyle, s.Pointer.Width, s.ScaleDisplay.Direction });

			Find<E.ComboBox>(Page(lp, "Indicator"), "AlignmentComboBox").SelectedItem = AlignmentQuadSide.Top;
			Find<E.NumericUpDown>(Page(lp, "Indicator"), "HeightNumericUpDown").Value = 30;
			Find<E.CheckBox>(Page(lp, "UI Control"), "KeyboardEnabledCheckBox").Checked = false;
			Assert.Equal(new object[] { AlignmentQuadSide.Top, 30, false }, new object[] { l.Indicator.Alignment, l.Indicator.Height, l.UIControl.KeyboardEnabled });

			Find<E.NumericUpDown>(Page(pp, "Pointer"), "HandleWidthNumericUpDown").Value = 4;
			Find<E.NumericUpDown>(Page(pp, "Panel"), "PositionCountNumericUpDown").Value = 2;
			Find<E.ComboBox>(Page(pp, "UI Control"), "MouseControlStyleComboBox").SelectedItem = MouseControlStyleSwitchPanel.Rotate;
			Assert.Equal(new object[] { 4, 2, MouseControlStyleSwitchPanel.Rotate }, new object[] { p.Pointer.HandleWidth, p.Panel.PositionCount, p.UIControl.MouseControlStyle });
		}
	}
}
