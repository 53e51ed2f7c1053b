using System;
using System.ComponentModel;

namespace Solvonex.Design.Plugin.EditorControls
{
	/// <summary>
	/// Number box bound to an int (or other numeric) property of the page's Value by PropertyName.
	/// </summary>
	[ToolboxItem(false)]
	public class NumericUpDown : System.Windows.Forms.NumericUpDown, IEditorControl
	{
		#region Private Members
		private string m_PropertyName;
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
		#endregion

		#region Protected Methods
		/// <summary>
		/// A value outside Minimum..Maximum is shown at the nearer limit.
		/// </summary>
		void IEditorControl.LoadValue(object target)
		{
			m_Target = target;
			m_Loading = true;
			try
			{
				decimal value = Convert.ToDecimal(EditorBinding.GetValue(target, m_PropertyName));
				Value = Math.Max(Minimum, Math.Min(Maximum, value));
			}
			finally
			{
				m_Loading = false;
			}
		}

		/// <summary>
		/// Each new number is converted to the property's type and written at once.
		/// </summary>
		protected override void OnValueChanged(EventArgs e)
		{
			base.OnValueChanged(e);
			Type type = EditorBinding.GetValueType(m_Target, m_PropertyName);
			if (!m_Loading && (type != null))
				EditorBinding.SetValue(m_Target, m_PropertyName, Convert.ChangeType(Value, type));
		}
		#endregion
	}
}
