using System;
using System.ComponentModel;

namespace Solvonex.Design.Plugin.EditorControls
{
	/// <summary>
	/// Check box bound to a bool property (or a ValueBoolean) of the page's Value by PropertyName.
	/// </summary>
	[ToolboxItem(false)]
	public class CheckBox : System.Windows.Forms.CheckBox, IEditorControl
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
		void IEditorControl.LoadValue(object target)
		{
			m_Target = target;
			m_Loading = true;
			try
			{
				Checked = Convert.ToBoolean(EditorBinding.GetValue(target, m_PropertyName));
			}
			finally
			{
				m_Loading = false;
			}
		}

		/// <summary>
		/// A click writes the new state to the bound property at once.
		/// </summary>
		protected override void OnCheckedChanged(EventArgs e)
		{
			base.OnCheckedChanged(e);
			if (!m_Loading)
				EditorBinding.SetValue(m_Target, m_PropertyName, Checked);
		}
		#endregion
	}
}
