using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Solvonex.Design.Plugin.EditorControls
{
	/// <summary>
	/// Format setting of an EditBox, kept as the page sets it. Both members convert the text the same
	/// way, through the bound property's converter.
	/// </summary>
	public enum EditBoxLongFormat
	{
		All,
		FileFolder
	}

	/// <summary>
	/// Text box bound to a property of the page's Value by PropertyName. The text is converted
	/// through the property's converter (a ValueDouble or ValueLong through its value). Enter or
	/// leaving the box writes it back; Escape, or text that does not convert, shows the property's
	/// value again.
	/// </summary>
	[ToolboxItem(false)]
	public class EditBox : System.Windows.Forms.TextBox, IEditorControl
	{
		#region Private Members
		private string m_PropertyName;
		private EditBoxLongFormat m_LongFormat;
		private object m_Target;
		private bool m_Loading;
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

		[Category("Solvonex")]
		[DefaultValue(EditBoxLongFormat.All)]
		[Description("Format setting, kept as the page sets it.")]
		public EditBoxLongFormat LongFormat
		{
			get { return m_LongFormat; }
			set { m_LongFormat = value; }
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Brackets the settings made in InitializeComponent; nothing is written back meanwhile.
		/// </summary>
		public void LoadingBegin()
		{
			m_Loading = true;
		}

		public void LoadingEnd()
		{
			m_Loading = false;
		}
		#endregion

		#region Protected Methods
		void IEditorControl.LoadValue(object target)
		{
			m_Target = target;
			UpdateText();
		}

		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			if (e.KeyChar == '\r')
			{
				UpdateValue();
				e.Handled = true;
			}
			else if (e.KeyChar == (char)27)
			{
				UpdateText();
				e.Handled = true;
			}
			base.OnKeyPress(e);
		}

		protected override void OnValidated(EventArgs e)
		{
			UpdateValue();
			base.OnValidated(e);
		}

		/// <summary>
		/// Writes the text to the bound property, then shows the value it now holds.
		/// </summary>
		protected void UpdateValue()
		{
			if (m_Loading || (m_Target == null))
				return;
			try
			{
				EditorBinding.SetText(m_Target, m_PropertyName, Text);
			}
			catch (Exception)
			{
				// Text that does not convert is dropped; the box shows the unchanged value.
			}
			UpdateText();
		}

		/// <summary>
		/// Shows the bound property's value.
		/// </summary>
		protected void UpdateText()
		{
			m_Loading = true;
			try
			{
				Text = EditorBinding.GetText(m_Target, m_PropertyName);
			}
			finally
			{
				m_Loading = false;
			}
		}
		#endregion
	}
}
