using System;
using System.ComponentModel.Design;
using System.Reflection;
using Solvonex.Classes;

namespace Solvonex.Design
{
	/// <summary>
	/// Base of the library's control designers. It opens the control's own editor (DoEditorCustom)
	/// and supplies the designer verbs: a designer that declares any of the handlers OnAlignLeft,
	/// OnAlignRight, OnAlignTop, OnAlignBottom (object, EventArgs) or EditorCustom gets the matching
	/// verb, in that order, so the align verbs are Verbs[0..3].
	/// </summary>
	public class ControlDesigner : System.Windows.Forms.Design.ControlDesigner
	{
		#region Private Members
		private DesignerVerbCollection m_Verbs;
		#endregion

		#region Constructors
		public ControlDesigner()
			: base()
		{
		}
		#endregion

		#region Public Properties
		public override DesignerVerbCollection Verbs
		{
			get
			{
				if (m_Verbs == null)
				{
					m_Verbs = new DesignerVerbCollection();
					AddVerb("Align Left", "OnAlignLeft");
					AddVerb("Align Right", "OnAlignRight");
					AddVerb("Align Top", "OnAlignTop");
					AddVerb("Align Bottom", "OnAlignBottom");
					AddVerb("Editor...", "EditorCustom");
				}
				return m_Verbs;
			}
		}
		#endregion

		#region Protected Methods
		/// <summary>
		/// Opens the control's editor in design-time style and waits for it; the designer is then
		/// told that the component changed as a whole.
		/// </summary>
		protected void DoEditorCustom()
		{
			((ControlBase)Component).ShowEditorCustom(true, true);
			RaiseComponentChanged(null, null, null);
		}
		#endregion

		#region Private Methods
		private void AddVerb(string text, string handlerName)
		{
			MethodInfo handler = GetType().GetMethod(handlerName, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new Type[] { typeof(object), typeof(EventArgs) }, null);
			if (handler != null)
				m_Verbs.Add(new DesignerVerb(text, (EventHandler)Delegate.CreateDelegate(typeof(EventHandler), this, handler)));
		}
		#endregion
	}
}
