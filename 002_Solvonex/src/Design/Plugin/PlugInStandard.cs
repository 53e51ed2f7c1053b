using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Solvonex.Design.Plugin.EditorControls;

namespace Solvonex.Design
{
	/// <summary>
	/// Base of every editor page. A page edits the object in Value: each editor control on it
	/// (Solvonex.Design.Plugin.EditorControls) names a property of that object in its PropertyName,
	/// shows its value when the page gets the object and writes every edit straight back, so the
	/// control redraws at once. A page can own sub-pages, added in CreateSubPlugIns and handed their
	/// part of Value in SetSubPlugInsValue; the editor form shows them as a tree under their captions.
	/// </summary>
	[ToolboxItem(false)]
	public class PlugInStandard : UserControl
	{
		#region Private Members
		private string m_Title;
		private object m_Value;
		private List<PlugInStandard> m_SubPlugIns = new List<PlugInStandard>();
		private List<string> m_SubPlugInCaptions = new List<string>();
		private List<bool> m_SubPlugInsExpanded = new List<bool>();
		private bool m_SubPlugInsCreated;
		#endregion

		#region Constructors
		public PlugInStandard()
			: base()
		{
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// Caption of the page.
		/// </summary>
		[Category("Solvonex")]
		[DefaultValue(null)]
		[Description("Caption of the page.")]
		public string Title
		{
			get { return m_Title; }
			set { m_Title = value; }
		}

		/// <summary>
		/// The edited object. Setting it shows its values in the editor controls and, once the
		/// sub-pages exist, hands them their parts through SetSubPlugInsValue.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public object Value
		{
			get { return m_Value; }
			set
			{
				m_Value = value;
				LoadValue();
			}
		}

		/// <summary>
		/// The sub-pages in the order AddSubPlugIn added them.
		/// </summary>
		[Browsable(false)]
		public List<PlugInStandard> SubPlugIns
		{
			get { return m_SubPlugIns; }
		}

		/// <summary>
		/// The captions passed to AddSubPlugIn, by sub-page index.
		/// </summary>
		[Browsable(false)]
		public List<string> SubPlugInCaptions
		{
			get { return m_SubPlugInCaptions; }
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Overrideable method for adding the subplugins for the main plugin.
		/// </summary>
		public virtual void CreateSubPlugIns()
		{
		}

		/// <summary>
		/// Overrideable method to update the sub plugin value.
		/// </summary>
		public virtual void SetSubPlugInsValue()
		{
		}

		/// <summary>
		/// Creates the sub-pages of this page and of every page below it, once.
		/// </summary>
		public void BuildSubPlugIns()
		{
			if (m_SubPlugInsCreated)
				return;
			m_SubPlugInsCreated = true;
			CreateSubPlugIns();
			foreach (PlugInStandard plugIn in m_SubPlugIns)
				plugIn.BuildSubPlugIns();
		}

		/// <summary>
		/// Shows the current values of Value again, e.g. after another page changed them.
		/// </summary>
		public virtual void RefreshEditorControls()
		{
			LoadEditorControls(this);
		}
		#endregion

		#region Protected Methods
		/// <summary>
		/// Adds a sub-page under caption. Its index is its position in SubPlugIns. With expand the
		/// editor form opens its branch of the tree.
		/// </summary>
		protected void AddSubPlugIn(PlugInStandard plugIn, string caption, bool expand)
		{
			m_SubPlugIns.Add(plugIn);
			m_SubPlugInCaptions.Add(caption);
			m_SubPlugInsExpanded.Add(expand);
		}

		protected void AddSubPlugIn(PlugInStandard plugIn, string caption)
		{
			AddSubPlugIn(plugIn, caption, false);
		}

		/// <summary>
		/// True when the sub-page at index was added with expand.
		/// </summary>
		protected internal bool SubPlugInExpanded(int index)
		{
			return m_SubPlugInsExpanded[index];
		}

		/// <summary>
		/// Runs when Value is set: loads the editor controls and hands the sub-pages their values.
		/// </summary>
		protected virtual void LoadValue()
		{
			LoadEditorControls(this);
			if (m_SubPlugIns.Count != 0)
				SetSubPlugInsValue();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				foreach (PlugInStandard plugIn in m_SubPlugIns)
					plugIn.Dispose();
			}
			base.Dispose(disposing);
		}
		#endregion

		#region Private Methods
		/// <summary>
		/// Editor controls may sit in group boxes, so the search goes through every container
		/// except nested pages, which hold their own objects.
		/// </summary>
		private void LoadEditorControls(Control parent)
		{
			foreach (Control control in parent.Controls)
			{
				IEditorControl editor = control as IEditorControl;
				if (editor != null)
					editor.LoadValue(m_Value);
				else if (!(control is PlugInStandard))
					LoadEditorControls(control);
			}
		}
		#endregion
	}
}
