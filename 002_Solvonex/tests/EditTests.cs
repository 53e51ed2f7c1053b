using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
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
	/// EditString, EditInteger, EditDouble and ModeComboBox worked as a user works them: keys are
	/// typed as WM_CHAR/WM_KEYDOWN messages through the control's own WndProc, so the key filter
	/// decides what reaches the text. Their editors are opened with ShowEditorCustom and edited
	/// through the editor controls of their pages.
	/// </summary>
	public class EditTests
	{
		private const int WM_KEYDOWN = 0x0100, WM_CHAR = 0x0102;

		private static void Send(Control c, int msg, int wParam, Action<Message> wndProc)
		{
			wndProc(Message.Create(c.Handle, msg, (IntPtr)wParam, IntPtr.Zero));
		}

		private class TypedString : EditString
		{
			public void Type(string keys) { foreach (char k in keys) Send(this, WM_CHAR, k, m => WndProc(ref m)); }
		}

		private class TypedInteger : EditInteger
		{
			public void Type(string keys) { foreach (char k in keys) Send(this, WM_CHAR, k, m => WndProc(ref m)); }
		}

		private class TypedDouble : EditDouble
		{
			public void Type(string keys) { foreach (char k in keys) Send(this, WM_CHAR, k, m => WndProc(ref m)); }
		}

		private class KeyedCombo : ModeComboBox
		{
			public void Key(Keys k) { Send(this, WM_KEYDOWN, (int)k, m => WndProc(ref m)); }
		}

		/// <summary>Shows the controls one under another; disposing the form disposes them.</summary>
		private static Form Show(params Control[] controls)
		{
			Form form = new Form();
			form.ClientSize = new Size(600, 400);
			int y = 0;
			foreach (Control c in controls) { c.Location = new Point(0, y); y += c.Height + 4; form.Controls.Add(c); }
			form.Show();
			Application.DoEvents();
			return form;
		}

		/// <summary>The editor control on a page bound to propertyName.</summary>
		private static T Field<T>(Control page, string propertyName) where T : Control
		{
			foreach (Control c in page.Controls)
			{
				PropertyInfo p = c.GetType().GetProperty("PropertyName");
				if (c is T && p != null && (string)p.GetValue(c, null) == propertyName)
					return (T)c;
				T inner = Field<T>(c, propertyName);
				if (inner != null)
					return inner;
			}
			return null;
		}

		/// <summary>Types text into an editor page's box and presses Enter there.</summary>
		private static void Enter(TextBox box, string text)
		{
			box.Text = text;
			typeof(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(box, new object[] { new KeyPressEventArgs('\r') });
		}

		/// <summary>The editor window ShowEditorCustom opens beside its control.</summary>
		private static PlugInEditorForm Open(Control edited, Action showEditorCustom)
		{
			showEditorCustom();
			foreach (Form f in Application.OpenForms)
			{
				PlugInEditorForm editor = f as PlugInEditorForm;
				if (editor != null && editor.SelectedPlugIn != null && editor.SelectedPlugIn.Value == edited)
					return editor;
			}
			return null;
		}

		[Fact]
		public void EditInteger_TakesOnlyTheDigitsOfItsBase_AndCommitsOnEnter()
		{
			TypedInteger box = new TypedInteger();
			List<long> changed = new List<long>();
			box.ValueChanged += (s, e) => changed.Add(e.ValueNew);
			using (Show(box))
			{
				Assert.Equal("0", box.Text);

				// The shown value is selected, so typing replaces it; 'x' is refused. Nothing is
				// committed before Enter.
				box.Type("1x2");
				Assert.Equal("12", box.Text);
				Assert.Equal(0, box.Value.AsLong);
				box.Type("\r");
				Assert.Equal(12, box.Value.AsLong);
				Assert.Equal(new long[] { 12 }, changed);

				// Hexadecimal shows the value in hex and takes either case of a..f, not 'g'.
				box.TextFormatting.Style = TextFormatIntegerStyle.Hex;
				Assert.Equal("C", box.Text);
				box.Type("fgA9\r");
				Assert.Equal(0xFA9, box.Value.AsLong);
				Assert.Equal("FA9", box.Text);

				// Binary refuses '2'; Escape drops what was typed and shows the value again.
				box.TextFormatting.Style = TextFormatIntegerStyle.Binary;
				box.Type("1021\r");
				Assert.Equal(5, box.Value.AsLong);
				box.Type("11\x1b");
				Assert.Equal("101", box.Text);
				Assert.Equal(new long[] { 12, 0xFA9, 5 }, changed);
			}
		}

		[Fact]
		public void EditDouble_ShowsItsPrecision_AndRefusesLetters()
		{
			TypedDouble box = new TypedDouble();
			double changed = double.NaN;
			box.ValueChanged += (s, e) => changed = e.ValueNew;
			using (Show(box))
			{
				Assert.Equal(0.0.ToString("F3"), box.Text);
				box.Type("-2.5a\r");
				Assert.Equal(-2.5, box.Value.AsDouble);
				Assert.Equal(-2.5, changed);
				Assert.Equal((-2.5).ToString("F3"), box.Text);

				// Units are shown after the number and stripped again when the text is committed.
				box.TextFormatting.UnitsText = " V";
				box.Type("7\r");
				Assert.Equal(7.0, box.Value.AsDouble);
				Assert.Equal(7.0.ToString("F3") + " V", box.Text);

				// Text that is no number keeps the value and shows it again.
				box.Type("-\r");
				box.Type("1.2.3\r");
				Assert.Equal(7.0, box.Value.AsDouble);
				Assert.Equal(7.0.ToString("F3") + " V", box.Text);
			}
		}

		[Fact]
		public void EditDouble_ReadsBackTheDecimalCommaItShows()
		{
			CultureInfo culture = CultureInfo.CurrentCulture;
			CultureInfo.CurrentCulture = new CultureInfo("de-DE");
			try
			{
				TypedDouble box = new TypedDouble();
				using (Show(box))
				{
					box.Value.AsDouble = 12.5;
					Assert.Equal("12,500", box.Text);
					box.Type("\r");
					Assert.Equal(12.5, box.Value.AsDouble);
					box.Type("2,25\r");
					Assert.Equal(2.25, box.Value.AsDouble);
				}
			}
			finally
			{
				CultureInfo.CurrentCulture = culture;
			}
		}

		[Fact]
		public void EditString_CommitsOnLeaving_OnlyWhileUpdateOnLostFocus()
		{
			TypedString box = new TypedString();
			TextBox other = new TextBox();
			List<string> changed = new List<string>();
			box.ValueChanged += (s, e) => changed.Add(e.ValueNew);
			using (Show(box, other))
			{
				Assert.Equal("Edit", box.Text);
				box.Focus();
				box.Type("a1-");
				other.Focus();
				Assert.Equal("a1-", box.Value.AsString);
				Assert.Equal(new[] { "a1-" }, changed);

				box.UpdateOnLostFocus = false;
				box.Focus();
				box.Type("zz");
				other.Focus();
				Assert.Equal("a1-", box.Value.AsString);
				Assert.Equal("zz", box.Text);
				box.Type("\r");
				Assert.Equal(new[] { "a1-", "zz" }, changed);
			}
		}

		[Fact]
		public void ModeComboBox_ListsItsItems_AndAPickSetsTheValue()
		{
			KeyedCombo combo = new KeyedCombo();
			combo.LoadingBegin();
			combo.Items.Add(new ModeComboBoxItem(1, "Low"));
			combo.Items.Add(new ModeComboBoxItem(2, "Mid"));
			combo.Items.Add(new ModeComboBoxItem(5, "High"));
			combo.Value.AsDouble = 2;
			combo.LoadingEnd();
			List<double> changed = new List<double>();
			combo.ValueChanged += (s, e) => changed.Add(e.ValueNew);
			using (Show(combo))
			{
				ComboBox list = combo;
				List<object> shown = new List<object>();
				foreach (object o in list.Items) shown.Add(o);
				Assert.Equal(new object[] { "Low", "Mid", "High" }, shown);
				Assert.Equal(1, combo.SelectedIndex);

				combo.Focus();
				combo.Key(Keys.Down);
				Assert.Equal(5, combo.Value.AsDouble);
				Assert.Equal(new double[] { 5 }, changed);

				// A value set from code selects its item; an item's new text shows in the list.
				combo.Value.AsDouble = 1;
				Assert.Equal(0, combo.SelectedIndex);
				combo.Items[0].Text = "Off";
				Assert.Equal("Off", list.Items[0]);
				Assert.Equal(0, combo.SelectedIndex);
			}
		}

		[Fact]
		public void Editors_OpenAndEditTheBoxes()
		{
			EditInteger integer = new EditInteger();
			EditDouble dbl = new EditDouble();
			EditString str = new EditString();
			using (Show(integer, dbl, str))
			{
				using (PlugInEditorForm editor = Open(integer, () => integer.ShowEditorCustom(false, false)))
				{
					Enter(Field<TextBox>(editor.SelectedPlugIn, "Value"), "42");
					Assert.Equal(42, integer.Value.AsLong);
					Assert.Equal("42", integer.Text);
					Assert.Same(integer.TextFormatting, editor.SelectedPlugIn.SubPlugIns[1].Value);
				}

				using (PlugInEditorForm editor = Open(dbl, () => dbl.ShowEditorCustom(false, false)))
				{
					Enter(Field<TextBox>(editor.SelectedPlugIn, "Value"), "1.25");
					Assert.Equal(1.25, dbl.Value.AsDouble);
					Assert.Same(dbl.TextFormatting, editor.SelectedPlugIn.SubPlugIns[1].Value);
				}

				using (PlugInEditorForm editor = Open(str, () => str.ShowEditorCustom(false, false)))
				{
					Enter(Field<TextBox>(editor.SelectedPlugIn, "Value"), "text");
					Assert.Equal("text", str.Text);
					Field<CheckBox>(editor.SelectedPlugIn, "UpdateOnLostFocus").Checked = false;
					Assert.False(str.UpdateOnLostFocus);
				}
			}
		}

		[Fact]
		public void ModeComboBoxEditor_AddsAnItemOnItsCollectionPage()
		{
			ModeComboBox combo = new ModeComboBox();
			using (Show(combo))
			using (PlugInEditorForm editor = Open(combo, () => combo.ShowEditorCustom(false, false)))
			{
				// The collection page, chosen in the editor's tree, adds an item and edits it on its
				// item page.
				foreach (Control c in editor.Controls)
					if (c is TreeView)
						((TreeView)c).SelectedNode = ((TreeView)c).Nodes[0].Nodes[1];
				PlugInStandard items = editor.SelectedPlugIn;
				Assert.Same(combo.Items, items.Value);
				Application.DoEvents();
				foreach (Control c in items.Controls)
					if (c is Button && c.Text == "Add")
						((Button)c).PerformClick();
				Assert.Equal(1, combo.Items.Count);
				Assert.Equal("Undefined", ((ComboBox)combo).Items[0]);

				Enter(Field<TextBox>(items, "Text"), "Auto");
				Enter(Field<TextBox>(items, "Value"), "3");
				Assert.Equal("Auto", ((ComboBox)combo).Items[0]);
				Assert.Equal(3, combo.Items[0].Value);
			}
		}
	}
}
