using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Solvonex.Design
{
	/// <summary>
	/// Window that hosts an object's editor page and its sub-pages. The tree on the left holds the
	/// page (under its Title) and below it each sub-page under its caption; the selected page is
	/// shown on the right. Edits reach the object at once, so Close is the only button.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("code")]
	public class PlugInEditorForm : Form
	{
		#region Private Members
		private PlugInStandard m_PlugIn;
		private TreeView m_PageTreeView;
		private Panel m_PagePanel;
		private Button m_CloseButton;
		#endregion

		#region Constructors
		/// <summary>
		/// Builds the page tree for value and gives every page its object. designTimeStyle shows a
		/// fixed tool dialog outside the task bar, as editors in a designer are; otherwise a
		/// sizeable window.
		/// </summary>
		public PlugInEditorForm(PlugInStandard plugIn, string title, object value, bool designTimeStyle)
		{
			m_PlugIn = plugIn;

			m_PageTreeView = new TreeView();
			m_PageTreeView.Dock = DockStyle.Left;
			m_PageTreeView.Width = 160;
			m_PageTreeView.HideSelection = false;
			m_PageTreeView.AfterSelect += new TreeViewEventHandler(PageTreeView_AfterSelect);

			m_PagePanel = new Panel();
			m_PagePanel.Dock = DockStyle.Fill;
			m_PagePanel.AutoScroll = true;

			m_CloseButton = new Button();
			m_CloseButton.Text = "Close";
			m_CloseButton.DialogResult = DialogResult.OK;
			m_CloseButton.Anchor = AnchorStyles.Right | AnchorStyles.Bottom;
			Panel buttonPanel = new Panel();
			buttonPanel.Dock = DockStyle.Bottom;
			buttonPanel.Height = 36;
			m_CloseButton.Location = new Point(buttonPanel.Width - m_CloseButton.Width - 8, 6);
			buttonPanel.Controls.Add(m_CloseButton);

			Controls.Add(m_PagePanel);
			Controls.Add(m_PageTreeView);
			Controls.Add(buttonPanel);

			Text = title;
			AcceptButton = m_CloseButton;
			CancelButton = m_CloseButton;
			if (designTimeStyle)
			{
				FormBorderStyle = FormBorderStyle.FixedDialog;
				MinimizeBox = false;
				MaximizeBox = false;
				ShowInTaskbar = false;
				StartPosition = FormStartPosition.CenterParent;
			}

			plugIn.BuildSubPlugIns();
			plugIn.Value = value;

			Size pageSize = MaxPageSize(plugIn, plugIn.Size);
			ClientSize = new Size(m_PageTreeView.Width + pageSize.Width + 8, pageSize.Height + buttonPanel.Height + 8);

			TreeNode root = new TreeNode(string.IsNullOrEmpty(plugIn.Title) ? title : plugIn.Title);
			root.Tag = plugIn;
			AddSubNodes(root, plugIn);
			m_PageTreeView.Nodes.Add(root);
			root.Expand();
			m_PageTreeView.SelectedNode = root;
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// The page shown now.
		/// </summary>
		[Browsable(false)]
		public PlugInStandard SelectedPlugIn
		{
			get { return m_PagePanel.Controls.Count == 0 ? null : m_PagePanel.Controls[0] as PlugInStandard; }
		}
		#endregion

		#region Protected Methods
		protected override void Dispose(bool disposing)
		{
			if (disposing)
				m_PlugIn.Dispose();
			base.Dispose(disposing);
		}
		#endregion

		#region Private Methods
		private void AddSubNodes(TreeNode node, PlugInStandard plugIn)
		{
			for (int i = 0; i < plugIn.SubPlugIns.Count; i++)
			{
				TreeNode subNode = new TreeNode(plugIn.SubPlugInCaptions[i]);
				subNode.Tag = plugIn.SubPlugIns[i];
				AddSubNodes(subNode, plugIn.SubPlugIns[i]);
				node.Nodes.Add(subNode);
				if (plugIn.SubPlugInExpanded(i))
					subNode.Expand();
			}
		}

		private Size MaxPageSize(PlugInStandard plugIn, Size size)
		{
			size = new Size(Math.Max(size.Width, plugIn.Width), Math.Max(size.Height, plugIn.Height));
			foreach (PlugInStandard subPlugIn in plugIn.SubPlugIns)
				size = MaxPageSize(subPlugIn, size);
			return size;
		}

		/// <summary>
		/// The chosen page shows the object's current values, which another page may have changed.
		/// </summary>
		private void PageTreeView_AfterSelect(object sender, TreeViewEventArgs e)
		{
			PlugInStandard plugIn = (PlugInStandard)e.Node.Tag;
			m_PagePanel.Controls.Clear();
			plugIn.Location = new Point(0, 0);
			plugIn.RefreshEditorControls();
			m_PagePanel.Controls.Add(plugIn);
		}
		#endregion
	}
}
