using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Solvonex.Design.Plugin.EditorControls
{
	/// <summary>
	/// The colours a ColorPicker offers.
	/// </summary>
	public enum ColorPickerStyle
	{
		/// <summary>The named colours followed by the system colours.</summary>
		SimpleColorAndStandardColor
	}

	/// <summary>
	/// Colour list bound to a Color property of the page's Value by PropertyName. Each entry shows a
	/// swatch and the colour's name; a colour that is not in the list (a custom or empty colour) is
	/// added to it when shown.
	/// </summary>
	[ToolboxItem(false)]
	public class ColorPicker : System.Windows.Forms.ComboBox, IEditorControl
	{
		#region Private Members
		private string m_PropertyName;
		private ColorPickerStyle m_Style;
		private object m_Target;
		private bool m_Loading;
		#endregion

		#region Constructors
		public ColorPicker()
		{
			DropDownStyle = ComboBoxStyle.DropDownList;
			DrawMode = DrawMode.OwnerDrawFixed;
			MaxDropDownItems = 20;
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// Name of the edited property of the page's Value.
		/// </summary>
		[Category("Solvonex")]
		[DefaultValue(null)]
		[Description("Name of the edited property of the page's Value.")]
		public string PropertyName
		{
			get { return m_PropertyName; }
			set { m_PropertyName = value; }
		}

		/// <summary>
		/// The colours offered.
		/// </summary>
		[Category("Solvonex")]
		[DefaultValue(ColorPickerStyle.SimpleColorAndStandardColor)]
		[Description("The colours offered.")]
		public ColorPickerStyle Style
		{
			get { return m_Style; }
			set { m_Style = value; }
		}
		#endregion

		#region Protected Methods
		void IEditorControl.LoadValue(object target)
		{
			m_Target = target;
			m_Loading = true;
			try
			{
				// The list is filled when first shown, so a designer never writes it into the page.
				if (Items.Count == 0)
					FillColors();
				object value = EditorBinding.GetValue(target, m_PropertyName);
				if ((value is Color) && !Items.Contains(value))
					Items.Insert(0, value);
				SelectedItem = value;
			}
			finally
			{
				m_Loading = false;
			}
		}

		/// <summary>
		/// Picking a colour writes it to the bound property at once.
		/// </summary>
		protected override void OnSelectedIndexChanged(EventArgs e)
		{
			base.OnSelectedIndexChanged(e);
			if (!m_Loading && (SelectedItem != null))
				EditorBinding.SetValue(m_Target, m_PropertyName, SelectedItem);
		}

		/// <summary>
		/// A swatch of the colour, then its name.
		/// </summary>
		protected override void OnDrawItem(DrawItemEventArgs e)
		{
			e.DrawBackground();
			if (e.Index >= 0)
			{
				Color color = (Color)Items[e.Index];
				Rectangle swatch = new Rectangle(e.Bounds.Left + 2, e.Bounds.Top + 2, 20, e.Bounds.Height - 5);
				using (SolidBrush brush = new SolidBrush(color))
					e.Graphics.FillRectangle(brush, swatch);
				e.Graphics.DrawRectangle(SystemPens.WindowText, swatch);
				using (SolidBrush brush = new SolidBrush(e.ForeColor))
					e.Graphics.DrawString(color.IsEmpty ? "(none)" : color.Name, e.Font, brush, e.Bounds.Left + 26, e.Bounds.Top + 1);
			}
			e.DrawFocusRectangle();
		}
		#endregion

		#region Private Methods
		private void FillColors()
		{
			foreach (KnownColor known in Enum.GetValues(typeof(KnownColor)))
			{
				Color color = Color.FromKnownColor(known);
				if (!color.IsSystemColor && (color.A == 255))
					Items.Add(color);
			}
			foreach (KnownColor known in Enum.GetValues(typeof(KnownColor)))
			{
				Color color = Color.FromKnownColor(known);
				if (color.IsSystemColor)
					Items.Add(color);
			}
		}
		#endregion
	}
}
