using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Solvonex.Design
{
	/// <summary>
	/// Base of every editor page. (Skeleton: the plug-in framework issue completes it.)
	/// </summary>
	[ToolboxItem(false)]
	public class PlugInStandard : UserControl
	{
		private string m_Title;
		private object m_Value;
		private List<PlugInStandard> m_SubPlugIns = new List<PlugInStandard>();

		public string Title { get { return m_Title; } set { m_Title = value; } }
		public object Value { get { return m_Value; } set { m_Value = value; } }
		public List<PlugInStandard> SubPlugIns { get { return m_SubPlugIns; } }

		public virtual void CreateSubPlugIns() { }
		public virtual void SetSubPlugInsValue() { }
		public void AddSubPlugIn(PlugInStandard plugIn, string caption, bool flag) { m_SubPlugIns.Add(plugIn); }
		public void AddSubPlugIn(PlugInStandard plugIn, string caption) { AddSubPlugIn(plugIn, caption, false); }
	}
}
