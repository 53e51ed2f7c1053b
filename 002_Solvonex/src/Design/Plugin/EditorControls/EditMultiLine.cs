using System;
using System.ComponentModel;

namespace Solvonex.Design.Plugin.EditorControls
{
	/// <summary>
	/// Text box for a string property of the page's Value (or a ValueString), bound by PropertyName.
	/// It accepts several lines (Enter starts a new one) and writes each change back at once.
	/// </summary>
	[ToolboxItem(false)]
	public class EditMultiLine : System.Windows.Forms.TextBox, IEditorControl
	{
		#region Private Members
		private string m_PropertyName;
		private object m_Target;
		private bool m_Loading;
		#endregion

		#region Constructors
		public EditMultiLine()
		{
			Multiline = true;
			AcceptsReturn = true;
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
		#endregion

		#region Protected Methods
		void IEditorControl.LoadValue(object target)
		{
			m_Target = target;
			m_Loading = true;
			try
			{
				Text = EditorBinding.GetText(target, m_PropertyName);
			}
			finally
			{
				m_Loading = false;
			}
		}

		protected override void OnTextChanged(EventArgs e)
		{
			base.OnTextChanged(e);
			if (!m_Loading)
				EditorBinding.SetText(m_Target, m_PropertyName, Text);
		}
		#endregion
	}
}
