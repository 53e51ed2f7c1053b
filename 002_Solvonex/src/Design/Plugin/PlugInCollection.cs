using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Solvonex.Design
{
	/// <summary>
	/// Editor page for a collection (the page's Value is the collection). It lists the items, adds
	/// an item of one of the supported Types and removes the selected one. The selected item is
	/// edited on the pool page that GetClassPlugIn returns for it; the pool pages are created once by
	/// CreatePlugInPool, and their sub-pages appear as sub-pages of this page, so they edit the parts
	/// of the selected item.
	/// </summary>
	[ToolboxItem(false)]
	[DesignerCategory("code")]
	public abstract class PlugInCollection : PlugInStandard
	{
		#region Private Members
		private PlugInStandard[] m_PlugInPool;
		private ListBox m_ItemListBox;
		private Button m_AddButton;
		private Button m_RemoveButton;
		private Panel m_PoolPanel;
		#endregion

		#region Constructors
		protected PlugInCollection()
			: base()
		{
			m_PlugInPool = CreatePlugInPool();

			m_ItemListBox = new ListBox();
			m_ItemListBox.IntegralHeight = false;
			m_ItemListBox.Location = new Point(8, 8);
			m_ItemListBox.Size = new Size(144, 160);
			m_ItemListBox.SelectedIndexChanged += new EventHandler(ItemListBox_SelectedIndexChanged);

			m_AddButton = new Button();
			m_AddButton.Location = new Point(8, 176);
			m_AddButton.Size = new Size(68, 23);
			m_AddButton.Text = "Add";
			m_AddButton.Click += new EventHandler(AddButton_Click);

			m_RemoveButton = new Button();
			m_RemoveButton.Location = new Point(84, 176);
			m_RemoveButton.Size = new Size(68, 23);
			m_RemoveButton.Text = "Remove";
			m_RemoveButton.Click += new EventHandler(RemoveButton_Click);

			m_PoolPanel = new Panel();
			m_PoolPanel.Location = new Point(160, 0);
			int width = 0;
			int height = 208;
			foreach (PlugInStandard plugIn in m_PlugInPool)
			{
				plugIn.Visible = false;
				m_PoolPanel.Controls.Add(plugIn);
				width = Math.Max(width, plugIn.Width);
				height = Math.Max(height, plugIn.Height);
			}
			m_PoolPanel.Size = new Size(width, height);

			Controls.Add(m_ItemListBox);
			Controls.Add(m_AddButton);
			Controls.Add(m_RemoveButton);
			Controls.Add(m_PoolPanel);
			Size = new Size(160 + width, height);
		}
		#endregion

		#region Protected Properties
		/// <summary>
		/// The item types this editor supports; Add offers them.
		/// </summary>
		protected abstract Type[] Types { get; }

		/// <summary>
		/// The item pages made by CreatePlugInPool, in its order.
		/// </summary>
		protected PlugInStandard[] PlugInPool
		{
			get { return m_PlugInPool; }
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// The pool pages' own sub-pages become this page's sub-pages.
		/// </summary>
		public override void CreateSubPlugIns()
		{
			foreach (PlugInStandard plugIn in m_PlugInPool)
			{
				plugIn.BuildSubPlugIns();
				for (int i = 0; i < plugIn.SubPlugIns.Count; i++)
					AddSubPlugIn(plugIn.SubPlugIns[i], plugIn.SubPlugInCaptions[i], plugIn.SubPlugInExpanded(i));
			}
		}

		/// <summary>
		/// Shows the items' current texts again, keeping the selection.
		/// </summary>
		public override void RefreshEditorControls()
		{
			object selected = m_ItemListBox.SelectedItem;
			FillList();
			m_ItemListBox.SelectedItem = selected;
			base.RefreshEditorControls();
		}
		#endregion

		#region Protected Methods
		/// <summary>
		/// One page for each kind of item.
		/// </summary>
		protected abstract PlugInStandard[] CreatePlugInPool();

		/// <summary>
		/// The pool page that edits value, or null when value gets no editor.
		/// </summary>
		protected abstract PlugInStandard GetClassPlugIn(object value);

		/// <summary>
		/// The pool slot of the page that edits value.
		/// </summary>
		protected abstract int GetPlugInIndex(object value);

		/// <summary>
		/// A new collection shows its items, the first one selected.
		/// </summary>
		protected override void LoadValue()
		{
			FillList();
			if (m_ItemListBox.Items.Count != 0)
				m_ItemListBox.SelectedIndex = 0;
			else
				ShowItem(null);
		}
		#endregion

		#region Private Methods
		private IList Items
		{
			get { return Value as IList; }
		}

		private void FillList()
		{
			m_ItemListBox.Items.Clear();
			if (Items == null)
				return;
			foreach (object item in Items)
				m_ItemListBox.Items.Add(item);
		}

		/// <summary>
		/// Hands item to its pool page and shows only that page.
		/// </summary>
		private void ShowItem(object item)
		{
			PlugInStandard plugIn = (item == null) ? null : GetClassPlugIn(item);
			int index = (plugIn == null) ? -1 : GetPlugInIndex(item);
			for (int i = 0; i < m_PlugInPool.Length; i++)
				m_PlugInPool[i].Visible = (i == index);
			if (plugIn != null)
				plugIn.Value = item;
			m_RemoveButton.Enabled = (item != null);
		}

		private void ItemListBox_SelectedIndexChanged(object sender, EventArgs e)
		{
			ShowItem(m_ItemListBox.SelectedItem);
		}

		/// <summary>
		/// With one supported type Add creates it at once; with several it offers them in a menu.
		/// </summary>
		private void AddButton_Click(object sender, EventArgs e)
		{
			if (Types.Length == 1)
			{
				AddItem(Types[0]);
				return;
			}
			ContextMenuStrip menu = new ContextMenuStrip();
			foreach (Type type in Types)
			{
				ToolStripItem menuItem = menu.Items.Add(type.Name);
				menuItem.Tag = type;
				menuItem.Click += new EventHandler(AddMenuItem_Click);
			}
			menu.Show(m_AddButton, new Point(0, m_AddButton.Height));
		}

		private void AddMenuItem_Click(object sender, EventArgs e)
		{
			AddItem((Type)((ToolStripItem)sender).Tag);
		}

		private void AddItem(Type type)
		{
			if (Items == null)
				return;
			object item = Activator.CreateInstance(type);
			Items.Add(item);
			FillList();
			m_ItemListBox.SelectedItem = item;
		}

		private void RemoveButton_Click(object sender, EventArgs e)
		{
			int index = m_ItemListBox.SelectedIndex;
			if ((Items == null) || (index < 0))
				return;
			Items.Remove(m_ItemListBox.SelectedItem);
			FillList();
			if (m_ItemListBox.Items.Count != 0)
				m_ItemListBox.SelectedIndex = Math.Min(index, m_ItemListBox.Items.Count - 1);
			else
				ShowItem(null);
		}
		#endregion
	}
}
