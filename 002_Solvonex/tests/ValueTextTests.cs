/*
 * Tests for the value holders and the text classes, driven mostly through plain instances and
 * partly through a small Readout control built from a ValueDouble, a TextFormatDoubleAll and a
 * TextLayoutFull. Readout records each sub-object change that reaches PropertyChangedHook, along
 * with the Changed events of its value, so a test can check both the order and the source of
 * notifications. The drawing tests paint onto white bitmaps and read the result back through
 * InkColumns, which finds where dark pixels fall, so positions are checked in pixel ranges rather
 * than exact values. The number-formatting theory switches the thread to the invariant culture so
 * the expected strings do not depend on the machine's culture.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Threading;
using System.Windows.Forms;
using Xunit;

using Solvonex.Classes;
using Solvonex.Types;

namespace Solvonex.Tests
{
	/// <summary>
	/// The value holders (Changing then Changed, defaults) and the text classes (number formatting,
	/// text layout, shadow) as the controls use them.
	/// </summary>
	public class ValueTextTests
	{
		#region Test control

		/// <summary>A read-out built as DisplayDouble is: a value, its formatting and its layout.</summary>
		[LicenseProvider(typeof(Solvonex.Licensing.SolvonexLicenseProvider))]
		public class Readout : ControlBase
		{
			/// <summary>
			/// Holds the license from the constructor until Dispose releases it.
			/// </summary>
			private License m_License;
			private ValueDouble m_Value;
			private TextFormatDoubleAll m_TextFormatting;
			private TextLayoutFull m_TextLayout;
			/// <summary>
			/// Senders and Events grow in step from PropertyChangedHook, and Events also receives
			/// one entry per Changed event of Value.
			/// </summary>
			public List<object> Senders = new List<object>();
			public List<string> Events = new List<string>();

			public Readout()
			{
				// The license is validated before DoCreate runs, so a failed validation throws
				// before any sub-object is built.
				m_License = LicenseManager.Validate(typeof(Readout), this);
				DoCreate();
			}

			protected override void Dispose(bool disposing)
			{
				// Nulling the field after disposing means a second Dispose call skips the license.
				if (m_License != null) { m_License.Dispose(); m_License = null; }
				base.Dispose(disposing);
			}

			protected override void CreateObjects()
			{
				m_Value = new ValueDouble();
				// Registering each sub-object with AddSubClass lets its property changes reach
				// PropertyChangedHook with that sub-object as the sender, as the first test
				// expects.
				AddSubClass(Value);
				// The value is written with the invariant culture, so 88.8 is logged as "88.8"
				// even where the decimal separator is a comma.
				Value.Changed += (s, e) => Events.Add("Changed " + e.ValueNew.ToString(CultureInfo.InvariantCulture));
				m_TextFormatting = new TextFormatDoubleAll();
				AddSubClass(TextFormatting);
				m_TextLayout = new TextLayoutFull();
				AddSubClass(TextLayout);
			}

			protected override void SetDefaults()
			{
				// Base defaults are applied first so these assignments override them; the first
				// test expects none of them to be logged or to need serializing.
				base.SetDefaults();
				BackColor = Color.White;
				ForeColor = Color.Black;
				TextLayout.AlignmentHorizontal.Style = StringAlignment.Center;
				// With Far alignment this margin keeps the text away from the right edge; the
				// first test allows ink only up to column 117 of 120.
				TextLayout.AlignmentHorizontal.Margin = 0.5;
				TextLayout.AlignmentVertical.Style = StringAlignment.Center;
				TextFormatting.Style = TextFormatDoubleStyle.Fixed;
				TextFormatting.PrecisionStyle = PrecisionStyle.Fixed;
				TextFormatting.Precision = 1;
				// With no units text, the reading is just the number, such as "88.8" at one fixed
				// decimal place.
				TextFormatting.UnitsText = "";
			}

			public ValueDouble Value { get { return m_Value; } }
			public TextFormatDoubleAll TextFormatting { get { return m_TextFormatting; } }
			public TextLayoutFull TextLayout { get { return m_TextLayout; } }

			protected override void PropertyChangedHook(object sender, string propertyName)
			{
				Senders.Add(sender);
				Events.Add(propertyName);
				// Recording happens before the base call, so base handling still runs for every
				// change.
				base.PropertyChangedHook(sender, propertyName);
			}

			protected override void DoPaint(PaintArgs p)
			{
				// Each paint formats the current value, then lays out the text in the paint
				// rectangle using the foreground colour.
				TextLayout.Draw(p.Graphics, Font, p.Brush(ForeColor), TextFormatting.GetText(Value.AsDouble), p.DrawRectangle);
			}
		}

		#endregion

		[Fact]
		public void Readout_ValueAndLayoutChangesReachTheControl_AndItDrawsTheText()
		{
			using (Form form = new Form())
			using (Readout readout = new Readout())
			{
				readout.Size = new Size(120, 30);
				form.Controls.Add(readout);
				// The control is hosted on a shown form before it is drawn into a bitmap below.
				form.Show();

				// Defaults set by the control are recorded, so nothing needs serializing yet.
				Assert.False(readout.TextLayout.ShouldSerialize());
				Assert.Empty(readout.Events);

				readout.Value.AsDouble = 88.8;
				readout.TextLayout.AlignmentHorizontal.Style = StringAlignment.Far;
				// One sender per change is expected: the value for AsDouble and the alignment
				// object for Style, in assignment order.
				Assert.Equal(new object[] { readout.Value, readout.TextLayout.AlignmentHorizontal }, readout.Senders);
				// "AsDouble" comes before "Changed 88.8", so the hook sees the property change
				// before the Changed handler runs.
				Assert.Equal(new[] { "AsDouble", "Changed 88.8", "Style" }, readout.Events);
				Assert.True(readout.TextLayout.ShouldSerialize());

				using (Bitmap bitmap = new Bitmap(readout.Width, readout.Height))
				{
					// DrawToBitmap renders the control at its 120 by 30 size, so ink columns are
					// control coordinates.
					readout.DrawToBitmap(bitmap, new Rectangle(Point.Empty, bitmap.Size));
					int[] ink = InkColumns(bitmap);
					// Far alignment puts the text in the right half, short of the half-character margin.
					Assert.InRange(ink[0], 60, 115);
					// The right edge must lie at least 10 pixels past the left edge, and also
					// before column 118.
					Assert.InRange(ink[1], ink[0] + 10, 117);
				}
			}
		}

		#region Values

		[Fact]
		public void ValueDouble_ChangeRaisesChangingThenChangedWithOldAndNew_AndNothingWhenUnchanged()
		{
			ValueDouble value = new ValueDouble();
			List<string> log = new List<string>();
			// Inside Changing, AsDouble still returns the old value; the log therefore records
			// "held 0", and "by True" confirms the sender is the value itself.
			value.Changing += (s, e) => log.Add(string.Format(CultureInfo.InvariantCulture, "Changing {0}->{1} held {2} by {3}", e.ValueOld, e.ValueNew, value.AsDouble, s == value));
			value.Changed += (s, e) => log.Add(string.Format(CultureInfo.InvariantCulture, "Changed {0}->{1} held {2}", e.ValueOld, e.ValueNew, value.AsDouble));

			value.AsDouble = 2.5;
			// Assigning the same value again raises neither event, which is why only two entries
			// are expected.
			value.AsDouble = 2.5;

			Assert.Equal(new[] { "Changing 0->2.5 held 0 by True", "Changed 0->2.5 held 2.5" }, log);
		}

		[Fact]
		public void OtherValues_RaiseChangingAndChangedOnlyOnARealChange()
		{
			List<string> log = new List<string>();

			ValueLong l = new ValueLong();
			l.Changing += (s, e) => log.Add("Long " + e.ValueOld + ">" + e.ValueNew);
			l.Changed += (s, e) => log.Add("Long " + l.AsLong);
			// Each type is assigned the same value twice, and the expected log holds exactly one
			// Changing and one Changed pair per type.
			l.AsLong = 7; l.AsLong = 7;

			ValueInteger i = new ValueInteger();
			i.Changing += (s, e) => log.Add("Integer " + e.ValueOld + ">" + e.ValueNew);
			i.Changed += (s, e) => log.Add("Integer " + i.AsInteger);
			i.AsInteger = 1; i.AsInteger = 1;

			ValueBoolean b = new ValueBoolean();
			b.Changing += (s, e) => log.Add("Boolean " + e.ValueOld + ">" + e.ValueNew);
			b.Changed += (s, e) => log.Add("Boolean " + b.AsBoolean);
			b.AsBoolean = true; b.AsBoolean = true;

			ValueString str = new ValueString();
			str.Changing += (s, e) => log.Add("String '" + e.ValueOld + "'>'" + e.ValueNew + "'");
			str.Changed += (s, e) => log.Add("String " + str.AsString);
			str.AsString = "x"; str.AsString = "x";

			ValueDateTime d = new ValueDateTime();
			DateTime noon = new DateTime(2020, 1, 2, 12, 0, 0);
			// The old value is compared with DateTime.MinValue, so the test expects that to be the
			// default.
			d.Changing += (s, e) => log.Add("DateTime " + (e.ValueOld == DateTime.MinValue) + ">" + (e.ValueNew == noon));
			d.Changed += (s, e) => log.Add("DateTime " + (d.AsDateTime == noon));
			d.AsDateTime = noon; d.AsDateTime = noon;

			Assert.Equal(new[] {
				"Long 0>7", "Long 7", "Integer 0>1", "Integer 1", "Boolean False>True", "Boolean True",
				"String ''>'x'", "String x", "DateTime True>True", "DateTime True" }, log);
		}

		[Fact]
		public void Value_ShouldSerializeOnlyAwayFromItsDefault_AndResetRestoresIt()
		{
			ValueDouble value = new ValueDouble();
			Assert.False(value.ShouldSerialize());

			value.AsDouble = 3;
			Assert.True(value.ShouldSerialize());

			// ResetToDefault brings the value back to 0, and after that ShouldSerialize is false
			// again.
			value.ResetToDefault();
			Assert.Equal(0, value.AsDouble);
			Assert.False(value.ShouldSerialize());
		}

		#endregion

		#region Number formatting

		[Theory]
		[InlineData(TextFormatDoubleStyle.Fixed, PrecisionStyle.Fixed, 3, "", 12.5, "12.500")]
		[InlineData(TextFormatDoubleStyle.Fixed, PrecisionStyle.Places, 3, " V", 12.5, "12.500 V")]
		[InlineData(TextFormatDoubleStyle.Fixed, PrecisionStyle.MaxDecimalPlaces, 3, "", 12.5, "12.5")]
		[InlineData(TextFormatDoubleStyle.Fixed, PrecisionStyle.Auto, 1, "", 0.30000000000000004, "0.3")]
		[InlineData(TextFormatDoubleStyle.Auto, PrecisionStyle.Fixed, 3, "", 1234567.0, "1.235E+006")]
		[InlineData(TextFormatDoubleStyle.Auto, PrecisionStyle.MaxDecimalPlaces, 1, "", 0.0001234, "1.2E-004")]
		[InlineData(TextFormatDoubleStyle.Auto, PrecisionStyle.MaxDecimalPlaces, 1, "%", 20.0, "20%")]
		[InlineData(TextFormatDoubleStyle.Double, PrecisionStyle.Auto, 1, "", 37.5, "37.5")]
		[InlineData(TextFormatDoubleStyle.Double, PrecisionStyle.Unformatted, 1, "", 0.30000000000000004, "0.30000000000000004")]
		[InlineData(TextFormatDoubleStyle.GENERAL, PrecisionStyle.MAXIMUM, 1, "", 0.25, "0.3")]
		[InlineData(TextFormatDoubleStyle.All, PrecisionStyle.Fixed, 1, " V", 0.30000000000000004, "0.3")]
		[InlineData(TextFormatDoubleStyle.AllWithUnits, PrecisionStyle.Fixed, 1, " V", 2.25, "2.25 V")]
		public void TextFormatDoubleAll_GetTextInEachStyle(TextFormatDoubleStyle style, PrecisionStyle precisionStyle, int precision, string units, double value, string expected)
		{
			CultureInfo saved = Thread.CurrentThread.CurrentCulture;
			// Under the invariant culture the decimal separator is "."; the finally block restores
			// the saved culture even when the assertion fails.
			Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
			try
			{
				TextFormatDoubleAll format = new TextFormatDoubleAll();
				format.Style = style;
				format.PrecisionStyle = precisionStyle;
				format.Precision = precision;
				format.UnitsText = units;
				Assert.Equal(expected, format.GetText(value));
			}
			finally
			{
				Thread.CurrentThread.CurrentCulture = saved;
			}
		}

		[Theory]
		[InlineData(5L, TextFormatIntegerStyle.Binary, 6, LeadingStyle.Space, "   101")]
		[InlineData(255L, TextFormatIntegerStyle.Hexadecimal, 4, LeadingStyle.Zero, "00FF")]
		[InlineData(8L, TextFormatIntegerStyle.Octal, 0, LeadingStyle.Zero, "10")]
		[InlineData(-5L, TextFormatIntegerStyle.Decimal, 4, LeadingStyle.Zero, "-005")]
		[InlineData(-5L, TextFormatIntegerStyle.Hex, 4, LeadingStyle.Space, "  -5")]
		[InlineData(123456L, TextFormatIntegerStyle.Base10, 3, LeadingStyle.Space, "123456")]
		[InlineData(long.MinValue, TextFormatIntegerStyle.Hex, 1, LeadingStyle.Zero, "-8000000000000000")]
		public void TextFormatInteger_ToStringInEachBaseWithLengthAndLeading(long value, TextFormatIntegerStyle style, int length, LeadingStyle leading, string expected)
		{
			Assert.Equal(expected, TextFormatInteger.ToString(value, style, length, leading));
		}

		[Fact]
		public void TextFormatInteger_GetTextPadsToFixedLength_AndGetValueReadsItBack()
		{
			TextFormatInteger format = new TextFormatInteger();
			format.Style = TextFormatIntegerStyle.Hex;
			format.FixedLength = 4;
			Assert.Equal("00FF", format.GetText(255));
			// Hex parsing accepts lower case and a sign: "-1A" is 1 times 16 plus 10, giving -26.
			Assert.Equal(255, format.GetValue("00ff"));
			Assert.Equal(-26, format.GetValue("-1A"));

			format.Style = TextFormatIntegerStyle.Binary;
			Assert.Equal(5, format.GetValue("101"));

			format.Style = TextFormatIntegerStyle.Base10;
			// FixedLength 4 also applies in base 10, with the sign counted, so -12 becomes "-012",
			// and GetValue reads it back.
			Assert.Equal("-012", format.GetText(-12));
			Assert.Equal(-12, format.GetValue("-012"));
		}

		#endregion

		#region Text layout and shadow

		/// <summary>The left and right x of the dark pixels drawn, or (-1, -1) if none.</summary>
		private static int[] InkColumns(Bitmap bitmap)
		{
			// Columns are scanned from left to right; the first dark pixel in a column marks that
			// column as inked and ends its scan, left is set once and right moves to each later
			// inked column, so ink in columns 10 to 20 gives {10, 20}.
			int left = -1, right = -1;
			for (int x = 0; x < bitmap.Width; x++)
				for (int y = 0; y < bitmap.Height; y++)
					if (bitmap.GetPixel(x, y).GetBrightness() < 0.5f)
					{
						if (left < 0) left = x;
						right = x;
						break;
					}
			return new int[] { left, right };
		}

		private static int[] DrawLayout(TextLayoutFull layout, string text, int width, int height, out int lastInkRow)
		{
			using (Bitmap bitmap = new Bitmap(width, height))
			using (Graphics g = Graphics.FromImage(bitmap))
			using (Font font = new Font(FontFamily.GenericSansSerif, 12, GraphicsUnit.Pixel))
			{
				g.Clear(Color.White);
				layout.Draw(g, font, Brushes.Black, text, new RectangleF(0, 0, width, height));
				// Rows are scanned from the top, and each row with ink overwrites lastInkRow, so
				// it ends as the lowest row with ink, or -1 for none.
				lastInkRow = -1;
				for (int y = 0; y < height; y++)
					for (int x = 0; x < width; x++)
						if (bitmap.GetPixel(x, y).GetBrightness() < 0.5f) { lastInkRow = y; break; }
				return InkColumns(bitmap);
			}
		}

		[Fact]
		public void TextLayoutFull_DrawHonoursAlignmentMarginAndWrap()
		{
			TextLayoutFull layout = new TextLayoutFull();
			// Near vertical alignment keeps the text at the top, so a second wrapped line shows as
			// a lower last ink row.
			layout.AlignmentVertical.Style = StringAlignment.Near;
			int row;

			layout.AlignmentHorizontal.Style = StringAlignment.Near;
			int[] near = DrawLayout(layout, "WW", 200, 40, out row);
			layout.AlignmentHorizontal.Margin = 2;
			int[] nearMargin = DrawLayout(layout, "WW", 200, 40, out row);
			layout.AlignmentHorizontal.Style = StringAlignment.Far;
			// The margin is cleared so Far alignment measures the bare right edge, expected within
			// the last ten columns of 200.
			layout.AlignmentHorizontal.Margin = 0;
			int[] far = DrawLayout(layout, "WW", 200, 40, out row);

			Assert.InRange(near[0], 0, 4);
			// A margin of 2 is expected to move the left edge 8 to 30 pixels to the right at this
			// 12-pixel font.
			Assert.InRange(nearMargin[0], near[0] + 8, near[0] + 30);
			Assert.InRange(far[1], 190, 199);

			// A line too long for the width wraps to a second line unless NoWrap is set.
			layout.AlignmentHorizontal.Style = StringAlignment.Near;
			int wrappedRow, singleRow;
			// At 50 pixels wide "WWWW WWWW" does not fit on one line; the wrapped run must end
			// more than 6 rows lower than the single-line run.
			DrawLayout(layout, "WWWW WWWW", 50, 60, out wrappedRow);
			layout.NoWrap = true;
			DrawLayout(layout, "WWWW WWWW", 50, 60, out singleRow);
			Assert.True(wrappedRow > singleRow + 6, "wrapped " + wrappedRow + ", single " + singleRow);
		}

		[Fact]
		public void TextLayoutFull_RequiredSizeGrowsWithTheTextAndTheMargin()
		{
			TextLayoutFull layout = new TextLayoutFull();
			// The 10 by 10 bitmap only supplies a Graphics for measuring text.
			using (Bitmap bitmap = new Bitmap(10, 10))
			using (Graphics g = Graphics.FromImage(bitmap))
			using (Font font = new Font(FontFamily.GenericSansSerif, 12, GraphicsUnit.Pixel))
			{
				Size one = layout.GetRequiredSize("W", font, g);
				// The same measurement is called through ITextLayoutBase, and it must still grow
				// with the longer text.
				Size two = ((ITextLayoutBase)layout).GetRequiredSize("WWWW", font, g);
				layout.AlignmentHorizontal.Margin = 1;
				Size margin = layout.GetRequiredSize("W", font, g);

				Assert.True(two.Width > one.Width + 10, one + " " + two);
				Assert.True(margin.Width > one.Width, one + " " + margin);
			}
		}

		#endregion
	}
}
