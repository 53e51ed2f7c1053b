using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Solvonex.Classes;
using Solvonex.Design;
using Solvonex.Instrumentation.Standard;
using Solvonex.Types;
using Xunit;
using EditorCheckBox = Solvonex.Design.Plugin.EditorControls.CheckBox;
using EditorComboBox = Solvonex.Design.Plugin.EditorControls.ComboBox;
using EditorNumericUpDown = Solvonex.Design.Plugin.EditorControls.NumericUpDown;

namespace Solvonex.Tests
{
	/// <summary>
	/// The seven-segment displays read back from their drawn pixels: each cell's seven segments are
	/// sampled at their centres and the lit pattern is turned back into a character.
	/// </summary>
	public class SevenSegmentTests
	{
		#region Reading the drawing

		/// <summary>Lit segments of each character, a (top), b, c (right), d (bottom), e, f (left), g (middle).</summary>
		private static readonly Dictionary<string, char> Patterns = new Dictionary<string, char>
		{
			{ "abcdef", '0' }, { "bc", '1' }, { "abdeg", '2' }, { "abcdg", '3' }, { "bcfg", '4' },
			{ "acdfg", '5' }, { "acdefg", '6' }, { "abc", '7' }, { "abcdefg", '8' }, { "abcdfg", '9' },
			{ "abcefg", 'A' }, { "cdefg", 'b' }, { "adef", 'C' }, { "bcdeg", 'd' }, { "adefg", 'E' }, { "aefg", 'F' },
			{ "g", '-' }, { "bcg", '>' }, { "efg", '<' }, { "", ' ' },
		};

		/// <summary>
		/// Shows the control on a form and returns what it draws.
		/// </summary>
		private static Bitmap Draw(Control c)
		{
			using (Form f = new Form())
			{
				f.ClientSize = new Size(c.Right + 10, c.Bottom + 10);
				f.Controls.Add(c);
				f.Show();
				Application.DoEvents();
				Bitmap bmp = new Bitmap(c.Width, c.Height);
				c.DrawToBitmap(bmp, new Rectangle(0, 0, c.Width, c.Height));
				// Taken off before the form is disposed, so the control can be drawn again.
				f.Controls.Remove(c);
				return bmp;
			}
		}

		/// <summary>The area inside border and outline, where the cells are laid out.</summary>
		private static Rectangle Inner(ControlBase c, Outline outline)
		{
			int o = c.Border.Thickness + outline.Thickness;
			return new Rectangle(o, o, c.ClientSize.Width - 2 * o, c.ClientSize.Height - 2 * o);
		}

		/// <summary>
		/// The cells as DoPaint lays them out: n equal cells with spacing between them, centred.
		/// </summary>
		private static Rectangle[] Cells(Rectangle inner, int n, int spacing)
		{
			int w = (inner.Width - spacing * (n - 1)) / n;
			int x = inner.Left + (inner.Width - n * (w + spacing) + spacing) / 2;
			Rectangle[] r = new Rectangle[n];
			for (int i = 0; i < n; i++)
				r[i] = new Rectangle(x + i * (w + spacing), inner.Top, w, inner.Height);
			return r;
		}

		private static bool Near(Color a, Color b)
		{
			return Math.Abs(a.R - b.R) < 24 && Math.Abs(a.G - b.G) < 24 && Math.Abs(a.B - b.B) < 24;
		}

		/// <summary>The segment centres of a cell, a to g, then the upright bar of a plus.</summary>
		private static Point[] SegmentPoints(Rectangle r)
		{
			float t = Math.Max(1f, Math.Min(r.Width, r.Height / 2f) / 5f);
			float cx = r.Left + r.Width / 2f, xl = r.Left + t / 2f, xr = r.Right - t / 2f;
			float top = r.Top + t / 2f, mid = r.Top + r.Height / 2f, bottom = r.Bottom - t / 2f;
			float up = r.Top + r.Height / 4f, down = r.Top + 3f * r.Height / 4f;
			PointF[] p = { new PointF(cx, top), new PointF(xr, up), new PointF(xr, down), new PointF(cx, bottom),
				new PointF(xl, down), new PointF(xl, up), new PointF(cx, mid), new PointF(cx, mid - r.Width / 4f) };
			return Array.ConvertAll(p, q => new Point((int)q.X, (int)q.Y));
		}

		/// <summary>
		/// The character a cell shows: the segments drawn in the lit colour, '+' when the minus has
		/// an upright bar through it.
		/// </summary>
		private static char ReadCell(Bitmap bmp, Rectangle cell, Color on)
		{
			Point[] p = SegmentPoints(cell);
			string lit = "";
			for (int s = 0; s < 7; s++)
				if (Near(bmp.GetPixel(p[s].X, p[s].Y), on))
					lit += "abcdefg"[s];
			if (lit == "g" && Near(bmp.GetPixel(p[7].X, p[7].Y), on))
				return '+';
			return Patterns.ContainsKey(lit) ? Patterns[lit] : '?';
		}

		private static string Read(Bitmap bmp, Rectangle[] cells, Color on)
		{
			string s = "";
			foreach (Rectangle r in cells)
				s += ReadCell(bmp, r, on);
			return s;
		}

		private static string ReadAnalog(SevenSegmentAnalog c)
		{
			return Read(Draw(c), Cells(Inner(c, c.Outline), c.DigitCount + (c.ShowSign ? 1 : 0), c.DigitSpacing), c.Segment.ColorOn);
		}

		private static string ReadInteger(SevenSegmentInteger c)
		{
			return Read(Draw(c), Cells(Inner(c, c.Outline), c.DigitCount + (c.ShowSign ? 1 : 0), c.DigitSpacing), c.Segment.ColorOn);
		}

		private static string ReadHexadecimal(SevenSegmentHexadecimal c)
		{
			return Read(Draw(c), Cells(Inner(c, c.Outline), c.DigitCount, c.DigitSpacing), c.Segment.ColorOn);
		}

		private static string ReadBinary(SevenSegmentBinary c)
		{
			return Read(Draw(c), Cells(Inner(c, c.Outline), c.DigitCount, c.DigitSpacing), c.Segment.ColorOn);
		}

		#endregion

		[Fact]
		public void ConvertCharMapsDigitsHexSignsAndMarks()
		{
			Segment7 s = new Segment7();
			Assert.Equal(Segment7Character.Digit7, s.ConvertChar('7'));
			Assert.Equal(Segment7Character.B, s.ConvertChar('b'));
			Assert.Equal(Segment7Character.F, s.ConvertChar('F'));
			Assert.Equal(Segment7Character.Minus, s.ConvertChar('-'));
			Assert.Equal(Segment7Character.Plus, s.ConvertChar('+'));
			Assert.Equal(Segment7Character.Greater, s.ConvertChar('>'));
			Assert.Equal(Segment7Character.Less, s.ConvertChar('<'));
			Assert.Equal(Segment7Character.DecimalPoint, s.ConvertChar('.'));
			Assert.Equal(Segment7Character.Blank, s.ConvertChar(' '));
		}

		[Fact]
		public void AnalogShowsValueWithSignPointLeadingStyleAndOverflow()
		{
			using (SevenSegmentAnalog a = new SevenSegmentAnalog())
			{
				a.Size = new Size(180, 50);
				a.Value.AsDouble = 14.7;
				Bitmap bmp = Draw(a);
				Rectangle[] cells = Cells(Inner(a, a.Outline), 6, a.DigitSpacing);
				Assert.Equal("+  147", Read(bmp, cells, Color.Lime));
				// The point sits at the bottom of the gap before the last (fraction) digit.
				Point dp = new Point(cells[5].Left - a.DigitSpacing / 2 - 1, cells[5].Bottom - 2);
				Assert.True(Near(bmp.GetPixel(dp.X, dp.Y), Color.Lime));

				a.Value.AsDouble = -3.5;
				Assert.Equal("-   35", ReadAnalog(a));
				a.DigitLeadingStyle = LeadingStyle.Zero;
				Assert.Equal("-00035", ReadAnalog(a));
				a.Value.AsDouble = 12345.6;
				Assert.Equal("+>>>>>", ReadAnalog(a));
				a.Value.AsDouble = -12345.6;
				Assert.Equal("-<<<<<", ReadAnalog(a));
				a.ShowSign = false;
				a.Precision = 0;
				a.Value.AsDouble = 42;
				Assert.Equal("00042", ReadAnalog(a));
			}
		}

		[Fact]
		public void IntegerShowsSignedValueAndOverflow()
		{
			using (SevenSegmentInteger i = new SevenSegmentInteger())
			{
				i.Size = new Size(180, 50);
				i.Value.AsLong = -1234;
				Assert.Equal("- 1234", ReadInteger(i));
				i.Value.AsLong = 0;
				Assert.Equal("+    0", ReadInteger(i));
				i.Value.AsLong = 123456;
				Assert.Equal("+>>>>>", ReadInteger(i));
				i.Value.AsLong = -123456;
				Assert.Equal("-<<<<<", ReadInteger(i));
				i.ShowSign = false;
				i.Value.AsLong = 98765;
				Assert.Equal("98765", ReadInteger(i));
			}
		}

		[Fact]
		public void HexadecimalAndBinaryShowTheirBaseWithLeadingStyleAndOverflow()
		{
			using (SevenSegmentHexadecimal h = new SevenSegmentHexadecimal())
			using (SevenSegmentBinary b = new SevenSegmentBinary())
			{
				h.Size = new Size(180, 50);
				h.Value.AsLong = 0xBEEF;
				Assert.Equal("  bEEF", ReadHexadecimal(h));
				h.DigitLeadingStyle = LeadingStyle.Zero;
				h.Value.AsLong = 0x2A;
				Assert.Equal("00002A", ReadHexadecimal(h));
				h.Value.AsLong = 0x1234567;
				Assert.Equal(">>>>>>", ReadHexadecimal(h));
				h.Value.AsLong = -0x1234567;
				Assert.Equal("<<<<<<", ReadHexadecimal(h));

				b.Size = new Size(180, 50);
				b.Value.AsLong = 5;
				Assert.Equal("   101", ReadBinary(b));
				b.DigitLeadingStyle = LeadingStyle.Zero;
				Assert.Equal("000101", ReadBinary(b));
				b.Value.AsLong = 100;
				Assert.Equal(">>>>>>", ReadBinary(b));
				b.Value.AsLong = -100;
				Assert.Equal("<<<<<<", ReadBinary(b));
			}
		}

		[Fact]
		public void ClockShowsTimeWithColonsAndMilliseconds()
		{
			using (SevenSegmentClock c = new SevenSegmentClock())
			{
				c.Size = new Size(260, 50);
				c.ShowMilliseconds = true;
				c.Value.AsDateTime = new DateTime(2020, 1, 1, 13, 45, 7, 89);
				Bitmap bmp = Draw(c);

				// The layout of DoPaint: 9 digits and 2 colons a fifth of a digit wide.
				Rectangle inner = Inner(c, c.Outline);
				int sp = c.DigitSpacing;
				int dw = (inner.Width * 5 - 5 * sp * (9 + 2 - 1)) / (5 * 9 + 2);
				int cw = dw / 5;
				int x = inner.Left + (inner.Width - 9 * (dw + sp) - 2 * (cw + sp) + sp) / 2;
				string digits = "";
				List<Rectangle> colons = new List<Rectangle>();
				int milliseconds = 0;
				for (int i = 0; i < 9; i++)
				{
					if (i == 2 || i == 4)
					{
						colons.Add(new Rectangle(x, inner.Top, cw, inner.Height));
						x += cw + sp;
					}
					if (i == 6)
						milliseconds = x;
					digits += ReadCell(bmp, new Rectangle(x, inner.Top, dw, inner.Height), Color.Lime);
					x += dw + sp;
				}
				// Normal hour style shows 13 o'clock as 01.
				Assert.Equal("014507089", digits);
				foreach (Rectangle r in colons)
				{
					Assert.True(Near(bmp.GetPixel(r.Left + r.Width / 2, r.Top + r.Height / 3), Color.Lime));
					Assert.True(Near(bmp.GetPixel(r.Left + r.Width / 2, r.Top + 2 * r.Height / 3), Color.Lime));
				}
				// The point before the milliseconds sits at the bottom of the gap, taking no width.
				Assert.True(Near(bmp.GetPixel(milliseconds - sp / 2 - 1, inner.Bottom - 2), Color.Lime));

				c.HourStyle = ClockHourStyle.Military;
				c.ShowSeconds = false;
				c.ShowMilliseconds = false;
				bmp = Draw(c);
				inner = Inner(c, c.Outline);
				dw = (inner.Width * 5 - 5 * sp * (4 + 1 - 1)) / (5 * 4 + 1);
				cw = dw / 5;
				x = inner.Left + (inner.Width - 4 * (dw + sp) - (cw + sp) + sp) / 2;
				Rectangle[] cells = { new Rectangle(x, inner.Top, dw, inner.Height), new Rectangle(x + dw + sp, inner.Top, dw, inner.Height) };
				Assert.Equal("13", Read(bmp, cells, Color.Lime));
			}
		}

		[Fact]
		public void CharacterShowsOneCharacter()
		{
			using (SevenSegmentCharacter c = new SevenSegmentCharacter())
			{
				c.Size = new Size(40, 60);
				c.Value = Segment7Character.Digit4;
				Assert.Equal('4', ReadCell(Draw(c), Inner(c, c.Outline), Color.Lime));
				c.Value = Segment7Character.Minus;
				Assert.Equal('-', ReadCell(Draw(c), Inner(c, c.Outline), Color.Lime));
			}
		}

		/// <summary>
		/// The three displays of the OBD program (AFR, RPM, speed), built as its Designer builds
		/// them, draw their value in ColorOn and unlit segments in the ColorOff it sets.
		/// </summary>
		[Fact]
		public void ProgramDisplaysDrawInTheirColors()
		{
			using (SevenSegmentAnalog afr = new SevenSegmentAnalog())
			using (SevenSegmentAnalog rpm = new SevenSegmentAnalog())
			using (SevenSegmentAnalog speed = new SevenSegmentAnalog())
			{
				afr.LoadingBegin();
				afr.Location = new Point(312, 240);
				afr.Name = "SevenSegmentAnalog1";
				afr.Segment.ColorOff = Color.FromArgb(0, 0, 0);
				afr.Segment.ColorOffAuto = false;
				afr.Segment.ColorOn = Color.Yellow;
				afr.Size = new Size(144, 48);
				afr.LoadingEnd();

				rpm.LoadingBegin();
				rpm.Location = new Point(152, 24);
				rpm.Name = "SevenSegmentAnalog2";
				rpm.Segment.ColorOff = Color.FromArgb(64, 0, 0);
				rpm.Segment.ColorOffAuto = false;
				rpm.Segment.ColorOn = Color.Red;
				rpm.Size = new Size(136, 48);
				rpm.LoadingEnd();

				speed.LoadingBegin();
				speed.Location = new Point(488, 24);
				speed.Name = "SevenSegmentAnalog3";
				speed.Segment.ColorOff = Color.FromArgb(64, 0, 0);
				speed.Segment.ColorOffAuto = false;
				speed.Segment.ColorOn = Color.Red;
				speed.Size = new Size(128, 48);
				speed.LoadingEnd();

				afr.Value.AsDouble = 14.7;
				rpm.Value.AsDouble = 2500;
				speed.Value.AsDouble = 88;
				Assert.Equal("+  147", ReadAnalog(afr));
				Assert.Equal("+25000", ReadAnalog(rpm));
				Assert.Equal("+  880", ReadAnalog(speed));

				// Unlit segments: the top segment of speed's first digit cell is in ColorOff, and in the
				// off colour of ColorOn once ColorOffAuto is set.
				Rectangle cell = Cells(Inner(speed, speed.Outline), 6, speed.DigitSpacing)[1];
				Point top = SegmentPoints(cell)[0];
				Assert.Equal(Color.FromArgb(64, 0, 0).ToArgb(), Draw(speed).GetPixel(top.X, top.Y).ToArgb());
				speed.Segment.ColorOffAuto = true;
				Assert.True(Near(Draw(speed).GetPixel(top.X, top.Y), PaintArgs.ToOffColor(Color.Red)));
				speed.Segment.ShowOffSegments = false;
				Assert.Equal(Color.Black.ToArgb(), Draw(speed).GetPixel(top.X, top.Y).ToArgb());
			}
		}
		/// <summary>The editor control on a page (or in its group boxes) bound to propertyName.</summary>
		private static Control FindEditor(Control parent, string propertyName)
		{
			foreach (Control c in parent.Controls)
			{
				System.Reflection.PropertyInfo p = c.GetType().GetProperty("PropertyName");
				if (p != null && (string)p.GetValue(c, null) == propertyName)
					return c;
				Control inner = (c is PlugInStandard) ? null : FindEditor(c, propertyName);
				if (inner != null)
					return inner;
			}
			return null;
		}

		/// <summary>
		/// Each display's editor opens in the editor window with its sub-pages; its own page and its
		/// Segment page edit the control.
		/// </summary>
		[Fact]
		public void EditorsOpenAndEdit()
		{
			Control[] displays = { new SevenSegmentAnalog(), new SevenSegmentInteger(), new SevenSegmentHexadecimal(),
				new SevenSegmentBinary(), new SevenSegmentClock(), new SevenSegmentCharacter() };
			foreach (Control c in displays)
			{
				using (c)
				{
					ISupportUITypeEditor editable = (ISupportUITypeEditor)c;
					using (PlugInEditorForm form = new PlugInEditorForm(editable.GetPlugIn(), editable.GetPlugInTitle(), c, false))
					{
						form.Show();
						Application.DoEvents();
						PlugInStandard page = form.SelectedPlugIn;
						Assert.Same(c, page.Value);

						((EditorCheckBox)FindEditor(page, "AutoSize")).Checked = true;
						Assert.True(((ControlBase)c).AutoSize);

						PlugInStandard segmentPage = page.SubPlugIns[page.SubPlugInCaptions.IndexOf("Segment")];
						Segment7 segment = (Segment7)c.GetType().GetProperty("Segment").GetValue(c, null);
						Assert.Same(segment, segmentPage.Value);
						((EditorCheckBox)FindEditor(segmentPage, "ShowOffSegments")).Checked = false;
						Assert.False(segment.ShowOffSegments);

						if (c is SevenSegmentAnalog)
						{
							((EditorNumericUpDown)FindEditor(page, "Precision")).Value = 2;
							Assert.Equal(2, ((SevenSegmentAnalog)c).Precision);
						}
						if (c is SevenSegmentCharacter)
						{
							((EditorComboBox)FindEditor(page, "Value")).SelectedItem = Segment7Character.Digit5;
							Assert.Equal(Segment7Character.Digit5, ((SevenSegmentCharacter)c).Value);
						}
					}
				}
			}
		}
	}
}
