using System;
using System.Collections;
using System.ComponentModel;

namespace Solvonex.Design.Plugin.EditorControls
{
	/// <summary>
	/// Drop-down list bound to a property of the page's Value by PropertyName. It fills itself with
	/// the standard values of the property's type (the members of an enum such as RotationQuad), so
	/// no items are ever added by the page.
	/// </summary>
	[ToolboxItem(false)]
	public class ComboBox : System.Windows.Forms.ComboBox, IEditorControl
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
				Items.Clear();
				object owner;
				PropertyDescriptor property;
				if (!EditorBinding.Find(target, m_PropertyName, out owner, out property))
					return;
				TypeConverter converter = property.Converter;
				if (converter.GetStandardValuesSupported())
				{
					// Enum members that share a value (aliases) are listed once.
					foreach (object item in converter.GetStandardValues())
						if (!Items.Contains(item))
							Items.Add(item);
				}
				SelectedItem = property.GetValue(owner);
			}
			finally
			{
				m_Loading = false;
			}
		}

		/// <summary>
		/// Picking an item writes it to the bound property at once.
		/// </summary>
		protected override void OnSelectedIndexChanged(EventArgs e)
		{
			base.OnSelectedIndexChanged(e);
			if (!m_Loading && (SelectedItem != null))
				EditorBinding.SetValue(m_Target, m_PropertyName, SelectedItem);
		}
		#endregion
	}
}
