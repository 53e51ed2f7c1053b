using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Xunit;

using Solvonex.Classes;
using Solvonex.Types;
using Solvonex.Instrumentation.Standard;
using Label = Solvonex.Instrumentation.Standard.Label;

namespace Solvonex.Tests
{
	/// <summary>
	/// Label, DisplayString, DisplayInteger and DisplayDouble on a shown form: the text each one
	/// formats, the pixels it draws and the events it raises.
	/// </summary>
	public class DisplayTests
	{
		#region Helpers
		private static Bitmap Draw(Control control)
		{
			Bitmap bitmap = new Bitmap(control.Width, control.Height);
			control.DrawToBitmap(bitmap, new Rectangle(0, 0, control.Width, control.Height));
			return bitmap;
		}

		private static bool SamePixels(Bitmap a, Bitmap b)
		{
			for (int x = 0; x < a.Width; x++)
				for (int y = 0; y < a.Height; y++)
					if (a.GetPixel(x, y) != b.GetPixel(x, y))
						return false;
			return true;
		}

		/// <summary>
		/// Pixels near color (text is drawn anti-aliased, so only its cores have the exact colour).
		/// </summary>
		private static int CountPixels(Bitmap bitmap, Color color)
		{
			int count = 0;
			for (int x = 0; x < bitmap.Width; x++)
				for (int y = 0; y < bitmap.Height; y++)
				{
					Color pixel = bitmap.GetPixel(x, y);
					if (Math.Abs(pixel.R - color.R) + Math.Abs(pixel.G - color.G) + Math.Abs(pixel.B - color.B) < 96)
						count++;
				}
			return count;
		}

		/// <summary>
		/// Shows the controls on one form (same size and border), runs action, then closes it.
		/// </summary>
		private static void OnForm(Action action, params ControlBase[] controls)
		{
			using (Form form = new Form())
			{
				form.ClientSize = new Size(200, 40 * controls.Length);
				for (int i = 0; i < controls.Length; i++)
				{
					controls[i].Bounds = new Rectangle(0, 40 * i, 120, 30);
					controls[i].Font = new Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold);
					controls[i].Border.Style = BorderStyleControl.Sunken;
					form.Controls.Add(controls[i]);
				}
				form.Show();
				Application.DoEvents();
				action();
			}
		}
		#endregion

		/// <summary>
		/// The numeric displays draw exactly what a DisplayString with their formatted text draws:
		/// precision 2 turns 3.14159 into "3.14", and 255 in Hex is "FF".
		/// </summary>
		[Fact]
		public void NumericDisplaysDrawTheirFormattedText()
		{
			DisplayDouble displayDouble = new DisplayDouble();
			DisplayInteger displayInteger = new DisplayInteger();
			DisplayString displayString = new DisplayString();
			OnForm(() =>
			{
				displayDouble.TextFormatting.Precision = 2;
				displayDouble.Value.AsDouble = 3.14159;
				Assert.Equal("3.14", displayDouble.TextFormatting.GetText(displayDouble.Value.AsDouble));

				displayString.Value.AsString = "3.14";
				Bitmap expected = Draw(displayString);
				Assert.True(CountPixels(expected, Color.Aqua) > 10);
				Assert.True(SamePixels(expected, Draw(displayDouble)));

				displayDouble.Value.AsDouble = 3.15;
				Assert.False(SamePixels(expected, Draw(displayDouble)));

				displayInteger.TextFormatting.Style = TextFormatIntegerStyle.Hex;
				displayInteger.Value.AsLong = 255;
				Assert.Equal("FF", displayInteger.TextFormatting.GetText(displayInteger.Value.AsLong));
				displayString.Value.AsString = "FF";
				Assert.True(SamePixels(Draw(displayString), Draw(displayInteger)));
			}, displayDouble, displayInteger, displayString);
		}

		/// <summary>
		/// The label draws its text in ForeColor, and its shadow in the shadow colour only while a
		/// shadow style is set.
		/// </summary>
		[Fact]
		public void LabelDrawsTextAndShadow()
		{
			Label label = new Label();
			OnForm(() =>
			{
				label.BackColor = Color.White;
				label.ForeColor = Color.Red;
				label.Text = "Hello";
				label.TextShadow.Color = Color.Blue;
				Bitmap plain = Draw(label);
				Assert.True(CountPixels(plain, Color.Red) > 10);
				Assert.Equal(0, CountPixels(plain, Color.Blue));

				label.TextShadow.Style = ShadowStyle.Right;
				Bitmap shadowed = Draw(label);
				Assert.True(CountPixels(shadowed, Color.Red) > 10);
				Assert.True(CountPixels(shadowed, Color.Blue) > 10);
			}, label);
		}

		/// <summary>
		/// Each display re-raises its value's Changing and Changed as ValueBeforeChange and
		/// ValueChanged, with the control as sender.
		/// </summary>
		[Fact]
		public void DisplaysRaiseValueEventsWithThemselvesAsSender()
		{
			DisplayString displayString = new DisplayString();
			DisplayInteger displayInteger = new DisplayInteger();
			DisplayDouble displayDouble = new DisplayDouble();
			List<string> events = new List<string>();
			displayString.ValueBeforeChange += (s, e) => events.Add((s == displayString) + " string before " + displayString.Value.AsString);
			displayString.ValueChanged += (s, e) => events.Add((s == displayString) + " string changed " + displayString.Value.AsString);
			displayInteger.ValueBeforeChange += (s, e) => events.Add((s == displayInteger) + " integer before " + displayInteger.Value.AsLong);
			displayInteger.ValueChanged += (s, e) => events.Add((s == displayInteger) + " integer changed " + displayInteger.Value.AsLong);
			displayDouble.ValueChanged += (s, e) => events.Add((s == displayDouble) + " double changed");

			displayString.Value.AsString = "Hi";
			displayInteger.Value.AsLong = 7;
			displayDouble.Value.AsDouble = 1.5;

			Assert.Equal(new[] {
				"True string before Text", "True string changed Hi",
				"True integer before 0", "True integer changed 7",
				"True double changed" }, events);
		}

		/// <summary>
		/// A label linked to its field moves to the field's left, but not while loading, where the
		/// designer's code gives the label's place itself (editor pages link before placing the field).
		/// </summary>
		[Fact]
		public void LabelMovesLeftOfItsFocusControlUnlessLoading()
		{
			using (Label loaded = new Label())
			using (Label linked = new Label())
			using (TextBox box = new TextBox())
			{
				loaded.LoadingBegin();
				loaded.Location = new Point(8, 10);
				loaded.FocusControl = box;
				loaded.LoadingEnd();
				box.Location = new Point(200, 40);
				linked.FocusControl = box;

				Assert.Equal(new Point(8, 10), loaded.Location);
				Assert.True(linked.Right < box.Left && linked.Right > box.Left - 20, linked.Bounds.ToString());
			}
		}
	}
}
