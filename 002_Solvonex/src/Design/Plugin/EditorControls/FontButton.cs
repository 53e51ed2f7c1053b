using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Solvonex.Design.Plugin.EditorControls
{
	/// <summary>
	/// Button bound to a Font property of the page's Value by PropertyName. A click opens a font
	/// dialog on the current font; OK writes the chosen font back.
	/// </summary>
	[ToolboxItem(false)]
	public class FontButton : System.Windows.Forms.Button, IEditorControl
	{
		#region Private Members
		private string m_PropertyName;
		private object m_Target;
		#endregion

		#region Constructors
		public FontButton()
		{
			Text = "Font...";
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
		}

		protected override void OnClick(EventArgs e)
		{
			base.OnClick(e);
			using (FontDialog dialog = new FontDialog())
			{
				dialog.Font = EditorBinding.GetValue(m_Target, m_PropertyName) as Font;
				if (dialog.ShowDialog(this) == DialogResult.OK)
					EditorBinding.SetValue(m_Target, m_PropertyName, dialog.Font);
			}
		}
		#endregion
	}
}
