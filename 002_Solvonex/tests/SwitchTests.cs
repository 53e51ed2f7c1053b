/*
 * Builds SwitchRotary and SwitchToggle controls the way the program's designer code does, drives
 * them through their protected input handlers from subclasses, and checks Value, the ordered
 * ValueChanged events and pixels of a rendered bitmap. Rotary checks aim along the pointer by
 * reading the knob centre through reflection and turning each item's ScaleRange angle into a
 * point. Toggle checks look for the dark lever frame in the upper or lower half. Bitmaps are not
 * cropped, so rotary clicks use client coordinates directly. A final test drives each control's
 * editor plug-in by control name.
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
	/// SwitchRotary and SwitchToggle as the program builds them, worked through their own input
	/// handlers (the protected On... methods) and checked by their value, events and pixels.
	/// </summary>
	public class SwitchTests
	{
		private class Rotary : SwitchRotary
		{
			/// <summary>
			/// Sends a press and a release at the same client point, with no move between them.
			/// </summary>
			public void Click(PointF p) { MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, (int)p.X, (int)p.Y, 0); OnMouseDown(e); OnMouseUp(e); }
			public void Key(Keys k) { OnKeyDown(new KeyEventArgs(k)); OnKeyUp(new KeyEventArgs(k)); }
			public void Wheel(int delta) { OnMouseWheel(new MouseEventArgs(MouseButtons.None, 0, 0, 0, delta)); }
		}

		private class Toggle : SwitchToggle
		{
			public void Mouse(string what, int x, int y)
			{
				// Shifts by Border.Thickness, so the rows 8 and 40 used below are measured from
				// inside the border.
				MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, x + Border.Thickness, y + Border.Thickness, 0);
				if (what == "down") OnMouseDown(e); else if (what == "move") OnMouseMove(e); else OnMouseUp(e);
			}
			public void Key(Keys k) { OnKeyDown(new KeyEventArgs(k)); OnKeyUp(new KeyEventArgs(k)); }
		}

		/// <summary>A rotary as the Designer builds SwitchRotary1..5: colours, items, size, value.</summary>
		private static T BuildRotary<T>(Color back, Color fore, Size size, double angleSpan, int value, params string[] texts) where T : SwitchRotary, new()
		{
			T r = new T();
			// Property writes are bracketed by LoadingBegin and LoadingEnd; Color.Empty for fore
			// and 0 for angleSpan leave those defaults alone.
			r.LoadingBegin();
			r.BackColor = back;
			if (fore != Color.Empty) r.ForeColor = fore;
			foreach (string t in texts) { ScaleDiscreetItem item = new ScaleDiscreetItem(); item.Text = t; r.Items.Add(item); }
			if (angleSpan != 0) r.ScaleRange.AngleSpan = angleSpan;
			r.Size = size;
			// Value is set after Items and Size, so the index refers to the items just added.
			r.Value.AsInteger = value;
			r.LoadingEnd();
			return r;
		}

		/// <summary>Shows the controls side by side on a form; disposing the form disposes them.</summary>
		private static Form Show(params Control[] controls)
		{
			Form form = new Form();
			form.ClientSize = new Size(800, 300);
			int x = 0;
			// Places the controls left to right from x 0 with a 4-pixel gap; two 105-wide rotaries
			// put the second at x 109.
			foreach (Control c in controls) { c.Location = new Point(x, 0); x += c.Width + 4; form.Controls.Add(c); }
			form.Show();
			return form;
		}

		/// <summary>What the control draws now.</summary>
		private static Bitmap Snap(Control c)
		{
			// Lets pending messages, such as a repaint after a value change, run before rendering.
			Application.DoEvents();
			Bitmap b = new Bitmap(c.Width, c.Height);
			// The whole control is drawn, border included, so coordinates into this bitmap are
			// client coordinates.
			c.DrawToBitmap(b, new Rectangle(0, 0, c.Width, c.Height));
			return b;
		}

		private static bool Near(Color a, Color b)
		{
			// Each of R, G and B may differ by up to 49; alpha is not compared.
			return Math.Abs(a.R - b.R) < 50 && Math.Abs(a.G - b.G) < 50 && Math.Abs(a.B - b.B) < 50;
		}

		private static bool AnyPixel(Bitmap b, RectangleF r, Color c)
		{
			// Clamps the rectangle to the bitmap and stops at the first matching pixel; an empty
			// rectangle gives false.
			for (int x = (int)Math.Max(0, r.Left); x < Math.Min(b.Width, r.Right); x++)
				for (int y = (int)Math.Max(0, r.Top); y < Math.Min(b.Height, r.Bottom); y++)
					if (Near(b.GetPixel(x, y), c)) return true;
			return false;
		}

		private static Point CenterOf(SwitchRotary r)
		{
			// Reads SwitchRotary's private m_CenterPoint, the origin PixelToward measures from.
			return (Point)typeof(SwitchRotary).GetField("m_CenterPoint", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(r);
		}

		/// <summary>The pixel at radius from the knob centre in the direction of item index.</summary>
		private static Color PixelToward(Bitmap b, SwitchRotary r, int index, double radius, double turn = 0)
		{
			// ValueToAngle maps index among Items.Count to the scale angle, and turn adds degrees
			// to it (180 samples the opposite side). ToRotatedPoint then goes radius out from the
			// centre, and the point is rounded to the nearest pixel.
			PointF p = Math2.ToRotatedPoint(r.ScaleRange.ValueToAngle(index, r.Items.Count) + turn, radius, CenterOf(r));
			return b.GetPixel((int)Math.Round(p.X), (int)Math.Round(p.Y));
		}

		private static PointF Middle(RectangleF r)
		{
			return new PointF(r.X + r.Width / 2, r.Y + r.Height / 2);
		}

		[Fact]
		public void Rotary_turns_by_label_click_knob_click_keys_and_wheel_and_points_at_the_selected_item()
		{
			// SwitchRotary3 "Sample Time (Sec)".
			Rotary r = BuildRotary<Rotary>(Color.SlateGray, Color.Empty, new Size(167, 78), 180, 0, "0.100", "0.250", "1.00", "2.00", "5.00", "10.00");
			r.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Bold);
			List<int> changes = new List<int>();
			r.ValueChanged += (s, e) => { Assert.Same(r, s); changes.Add(e.ValueNew); };
			using Form form = Show(r);

			Bitmap b = Snap(r);
			// At value 0 the pointer colour appears 17 pixels out toward item 0 and not on the
			// opposite side.
			Assert.True(Near(PixelToward(b, r, 0, 17), r.ForeColor));
			Assert.False(Near(PixelToward(b, r, 0, 17, 180), r.ForeColor));

			// Clicks the middle of item 4's TextRectangle, read after the form has laid the
			// control out.
			r.Click(Middle(r.Items[4].TextRectangle));
			Assert.Equal(4, r.Value.AsInteger);
			b = Snap(r);
			Assert.True(Near(PixelToward(b, r, 4, 17), r.ForeColor));
			Assert.False(Near(PixelToward(b, r, 0, 17), r.ForeColor));

			// A press on the knob, away from any label, takes the item nearest in angle.
			r.Click(Math2.ToRotatedPoint(r.ScaleRange.ValueToAngle(1, 6) + 10, 12, CenterOf(r)));
			Assert.Equal(1, r.Value.AsInteger);

			r.Key(Keys.Right); r.Key(Keys.PageUp); r.Key(Keys.End); r.Key(Keys.Up); r.Key(Keys.Home); r.Key(Keys.Left);
			r.Wheel(120);
			// Nine inputs give seven entries, so two of them leave the value unchanged; the first
			// two entries, 4 and 1, come from the clicks.
			Assert.Equal(new[] { 4, 1, 2, 4, 5, 0, 1 }, changes.ToArray());

			r.UIControl.KeyboardEnabled = false;
			r.Key(Keys.Right);
			Assert.Equal(1, r.Value.AsInteger);
		}
	
		/// <summary>True when the lever (its dark frame and ridges) is drawn in the upper half of the switch.</summary>
		private static bool LeverUp(Bitmap b, SwitchToggle t)
		{
			// For a 28×52 toggle, upper is (6, 6, 16, 18) and lower is (6, 28, 16, 18): a 6-pixel
			// margin and a gap around the middle row.
			RectangleF upper = new RectangleF(6, 6, t.Width - 12, t.Height / 2 - 8), lower = new RectangleF(6, t.Height / 2 + 2, t.Width - 12, t.Height / 2 - 8);
			Color dark = PaintArgs.Darken2(t.BackColor);
			// Exactly one half must hold the dark colour, so a lever drawn in both halves or
			// neither fails here instead of reading as down.
			Assert.NotEqual(AnyPixel(b, upper, dark), AnyPixel(b, lower, dark));
			return AnyPixel(b, upper, dark);
		}

		[Fact]
		public void Toggle_flips_by_click_key_destination_click_and_drag_and_draws_the_lever_for_its_value()
		{
			Toggle t = new Toggle();
			t.Size = new Size(28, 52);
			List<bool> changes = new List<bool>();
			t.ValueChanged += (s, e) => { Assert.Same(t, s); changes.Add(e.ValueNew); };
			using Form form = Show(t);
			// A new toggle is off and draws its lever up.
			Assert.True(LeverUp(Snap(t), t));

			// ClickToToggle: a click on the lever (off, at the top) turns it on and moves it down.
			t.Mouse("down", 12, 8); t.Mouse("up", 12, 8);
			Assert.True(t.Value.AsBoolean);
			Assert.False(LeverUp(Snap(t), t));

			t.Key(Keys.Space);
			Assert.False(t.Value.AsBoolean);
			// Only lets pending messages run and redraws before the style changes.
			Snap(t);

			// ClickDestination: only a click where the lever would go counts.
			t.UIControl.MouseControlStyle = MouseControlStyleSwitchToggle.ClickDestination;
			t.Mouse("down", 12, 8); t.Mouse("up", 12, 8);
			Assert.False(t.Value.AsBoolean);
			t.Mouse("down", 12, 40); t.Mouse("up", 12, 40);
			Assert.True(t.Value.AsBoolean);
			Snap(t);

			// DragToDestination: a press on the lever (now at the bottom) dragged up past it; moving
			// on there does not flip it back.
			t.UIControl.MouseControlStyle = MouseControlStyleSwitchToggle.DragToDestination;
			// The press at row 8 misses the lever, now at the bottom, so moving to 40 changes
			// nothing; no release is sent before the next press.
			t.Mouse("down", 12, 8); t.Mouse("move", 12, 40);
			Assert.True(t.Value.AsBoolean);
			// Pressed on the lever and moved up past the middle, it turns off by row 10; the move
			// back to 12 and the release leave it off.
			t.Mouse("down", 12, 40); t.Mouse("move", 12, 30); t.Mouse("move", 12, 10); t.Mouse("move", 12, 12); t.Mouse("up", 12, 12);
			Assert.False(t.Value.AsBoolean);
			Assert.Equal(new[] { true, false, true, false }, changes.ToArray());
		}

		[Fact]
		public void The_programs_five_rotaries_and_two_toggles_draw_their_items_and_levers()
		{
			// Settings match SwitchRotary1..5 as BuildRotary applies them; two keep the default
			// ForeColor and three keep the default angle span.
			SwitchRotary[] rotaries = {
				BuildRotary<SwitchRotary>(Color.DarkGoldenrod, Color.Yellow, new Size(105, 99), 0, 1, "ON", "OFF"),
				BuildRotary<SwitchRotary>(Color.DodgerBlue, Color.Yellow, new Size(105, 99), 0, 1, "ON", "OFF"),
				BuildRotary<SwitchRotary>(Color.SlateGray, Color.Empty, new Size(167, 78), 180, 0, "0.100", "0.250", "1.00", "2.00", "5.00", "10.00"),
				BuildRotary<SwitchRotary>(Color.SlateGray, Color.Empty, new Size(105, 99), 0, 1, "ON", "OFF"),
				BuildRotary<SwitchRotary>(Color.SlateGray, SystemColors.ActiveCaptionText, new Size(128, 99), 180, 0, "2", "3", "4", "5", "6") };
			rotaries[2].Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Bold);
			SwitchToggle[] toggles = { new SwitchToggle(), new SwitchToggle() };
			// Each toggle's size is set between LoadingBegin and LoadingEnd, like BuildRotary.
			foreach (SwitchToggle t in toggles) { t.LoadingBegin(); t.Size = new Size(28, 52); t.LoadingEnd(); }

			using Form form = Show(rotaries), form2 = Show(toggles);
			foreach (SwitchRotary r in rotaries)
			{
				Bitmap b = Snap(r);
				// The pointer is sampled at 35% of Pointer.Length toward the current item.
				Assert.True(Near(PixelToward(b, r, r.Value.AsInteger, r.Pointer.Length * 0.35), r.ForeColor));
				for (int j = 0; j < r.Items.Count; j++)
				{
					RectangleF label = r.Items[j].TextRectangle;
					// Each label rectangle must fit inside the control with one pixel of slack on
					// every side and hold foreground-coloured pixels; the item text serves as the
					// assertion message.
					Assert.True(new RectangleF(-1, -1, r.Width + 2, r.Height + 2).Contains(label), r.Items[j].Text);
					Assert.True(AnyPixel(b, label, r.ForeColor), r.Items[j].Text);
				}
			}
			foreach (SwitchToggle t in toggles)
				Assert.True(LeverUp(Snap(t), t));
		}
	
		/// <summary>The page under root reached through the sub-page captions in path.</summary>
		private static PlugInStandard Page(PlugInStandard root, params string[] path)
		{
			// Each caption's index in SubPlugInCaptions picks the matching entry of SubPlugIns, so
			// the two lists must line up by index.
			foreach (string caption in path) root = root.SubPlugIns[root.SubPlugInCaptions.IndexOf(caption)];
			return root;
		}

		[Fact]
		public void Editors_open_with_every_page_and_edit_both_switches()
		{
			using SwitchRotary r = new SwitchRotary();
			using SwitchToggle t = new SwitchToggle();
			// The Controls string indexer used below looks only at a page's direct children and
			// returns null for an unknown name.
			PlugInStandard rp = ((ISupportUITypeEditor)r).GetPlugIn(), tp = ((ISupportUITypeEditor)t).GetPlugIn();
			using PlugInEditorForm rf = new PlugInEditorForm(rp, "Switch Rotary", r, false), tf = new PlugInEditorForm(tp, "Switch Toggle", t, false);

			((E.NumericUpDown)Page(rp, "Pointer").Controls["LengthNumericUpDown"]).Value = 40;
			((E.CheckBox)Page(rp, "Scale Range").Controls["ReverseCheckBox"]).Checked = true;
			((E.NumericUpDown)Page(rp, "Scale Display").Controls["CallOutLengthNumericUpDown"]).Value = 12;
			((E.ComboBox)Page(rp, "Scale Display", "Markers").Controls["StyleComboBox"]).SelectedItem = MarkerStyleLabel.Line;
			((E.ComboBox)Page(rp, "UI Control").Controls["MouseControlStyleComboBox"]).SelectedItem = MouseControlStyleSwitchRotary.DragToDestination;
			Assert.Equal(new object[] { 40, true, 12, MarkerStyleLabel.Line, MouseControlStyleSwitchRotary.DragToDestination },
				new object[] { r.Pointer.Length, r.ScaleRange.Reverse, r.ScaleDisplay.CallOutLength, r.ScaleDisplay.Markers.Style, r.UIControl.MouseControlStyle });

			((E.NumericUpDown)Page(tp, "Switch").Controls["HeightNumericUpDown"]).Value = 60;
			((E.ComboBox)Page(tp, "Switch", "Bevel").Controls["StyleComboBox"]).SelectedItem = BevelStyle.Etched;
			((E.CheckBox)Page(tp, "UI Control").Controls["KeyboardEnabledCheckBox"]).Checked = false;
			Assert.Equal(new object[] { 60, BevelStyle.Etched, false }, new object[] { t.Switch.Height, t.Switch.Bevel.Style, t.UIControl.KeyboardEnabled });
		}
	}
}
