// Stand-in for the Nevron UI suite, written from the project's callers (no registry serves it).
// The tree list is shown as a details list view: one row per node, one cell per column; a node's
// notes head a group of rows.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Nevron.UI.WinForm.Controls
{
    public enum TreeListNodeNotesStyle { None, SingleLine, MultiLine }

    public class NTreeListColumnHeader
    {
        private readonly ColumnHeader _owner;

        internal NTreeListColumnHeader(ColumnHeader owner) { _owner = owner; }

        public string Name { get; set; }

        public string Text
        {
            get { return _owner.Text; }
            set { _owner.Text = value; }
        }
    }

    public class NTreeListColumn : ColumnHeader
    {
        public NTreeListColumn()
        {
            Header = new NTreeListColumnHeader(this);
        }

        public NTreeListColumnHeader Header { get; }
        public bool Sortable { get; set; }
    }

    public class NTreeListColumnCollection : IEnumerable
    {
        private readonly ListView _owner;

        internal NTreeListColumnCollection(ListView owner) { _owner = owner; }

        public int Count { get { return _owner.Columns.Count; } }
        public NTreeListColumn this[int index] { get { return (NTreeListColumn)_owner.Columns[index]; } }
        public void Add(NTreeListColumn column) { _owner.Columns.Add(column); }
        public void AddRange(NTreeListColumn[] columns) { _owner.Columns.AddRange(columns); }
        public IEnumerator GetEnumerator() { return _owner.Columns.GetEnumerator(); }
    }

    /// <summary>A cell of a node, shown in its column.</summary>
    public class NTreeListNodeSubItem
    {
        private string _text = string.Empty;
        private Font _font;

        internal NTreeNode Node { get; set; }

        public NTreeListColumn Column { get; set; }
        public object Tag { get; set; }

        public string Text
        {
            get { return _text; }
            set
            {
                _text = value ?? string.Empty;
                Node?.Refresh();
            }
        }

        public Font Font
        {
            get { return _font; }
            set
            {
                _font = value;
                Node?.Refresh();
            }
        }

        public virtual object GetValue()
        {
            return _text;
        }
    }

    public class NTreeListNodeStringSubItem : NTreeListNodeSubItem
    {
    }

    public class NTreeListNodeSubItemCollection : IEnumerable
    {
        private readonly List<NTreeListNodeSubItem> _list = new List<NTreeListNodeSubItem>();
        private readonly NTreeNode _node;

        internal NTreeListNodeSubItemCollection(NTreeNode node) { _node = node; }

        public int Count { get { return _list.Count; } }
        public NTreeListNodeSubItem this[int index] { get { return _list[index]; } }

        public void Add(NTreeListNodeSubItem item)
        {
            item.Node = _node;
            _list.Add(item);
            _node.Refresh();
        }

        public IEnumerator GetEnumerator() { return _list.GetEnumerator(); }
    }

    public class NTreeNode
    {
        private ListViewItem _row;
        private bool _enabled = true;

        public NTreeNode()
        {
            SubItems = new NTreeListNodeSubItemCollection(this);
        }

        public NTreeListNodeSubItemCollection SubItems { get; }
        public string Notes { get; set; }
        public bool Selectable { get; set; } = true;
        public object Tag { get; set; }

        public bool Enabled
        {
            get { return _enabled; }
            set
            {
                _enabled = value;
                Refresh();
            }
        }

        public bool Selected
        {
            get { return _row != null && _row.Selected; }
            set { if (_row != null) _row.Selected = value; }
        }

        internal ListViewItem Row
        {
            get { return _row; }
            set
            {
                _row = value;
                Refresh();
            }
        }

        /// <summary>Puts the cells' texts and fonts into the row, each in its column.</summary>
        internal void Refresh()
        {
            if (_row == null) return;
            ListView view = _row.ListView;
            int columns = Math.Max(1, view != null ? view.Columns.Count : SubItems.Count);
            var cells = new NTreeListNodeSubItem[columns];
            int next = 0;
            foreach (NTreeListNodeSubItem s in SubItems)
            {
                int index = s.Column != null && view != null && view.Columns.Contains(s.Column) ? s.Column.Index : next;
                if (index < columns) cells[index] = s;
                next++;
            }
            _row.UseItemStyleForSubItems = false;
            while (_row.SubItems.Count < columns) _row.SubItems.Add(string.Empty);
            for (int i = 0; i < columns; i++)
            {
                _row.SubItems[i].Text = cells[i]?.Text ?? string.Empty;
                if (cells[i]?.Font != null) _row.SubItems[i].Font = cells[i].Font;
                _row.SubItems[i].ForeColor = _enabled ? SystemColors.WindowText : SystemColors.GrayText;
            }
        }
    }

    public class NTreeListNode : NTreeNode
    {
    }

    public class NTreeNodeCollection : IEnumerable
    {
        private readonly List<NTreeNode> _list = new List<NTreeNode>();
        private readonly NTreeList _owner;

        internal NTreeNodeCollection(NTreeList owner) { _owner = owner; }

        public int Count { get { return _list.Count; } }
        public NTreeNode this[int index] { get { return _list[index]; } }

        public void Add(NTreeNode node)
        {
            if (node == null) return;
            _list.Add(node);
            _owner.AddRow(node);
        }

        public void AddRange(NTreeNode[] nodes)
        {
            foreach (NTreeNode n in nodes) Add(n);
        }

        internal void Clear() { _list.Clear(); }
        public IEnumerator GetEnumerator() { return _list.ToArray().GetEnumerator(); }
        internal int IndexOf(NTreeNode node) { return _list.IndexOf(node); }
    }

    public class NTreeList : ListView
    {
        private ListViewGroup _group;

        public NTreeList()
        {
            View = View.Details;
            FullRowSelect = true;
            MultiSelect = false;
            HideSelection = false;
            HeaderStyle = ColumnHeaderStyle.Nonclickable;
            Columns = new NTreeListColumnCollection(this);
            Nodes = new NTreeNodeCollection(this);
        }

        public new NTreeListColumnCollection Columns { get; }
        public NTreeNodeCollection Nodes { get; }
        public TreeListNodeNotesStyle NotesStyle { get; set; }
        /// <summary>
        /// This value is stored but never read, so no row header appears, unlike the Nevron tree
        /// list, where this property shows the row-header column.
        /// </summary>
        public bool ShowRowHeader { get; set; }

        public IList<NTreeNode> SelectedNodes
        {
            get { return SelectedItems.Cast<ListViewItem>().Select(i => (NTreeNode)i.Tag).ToList(); }
        }

        internal void AddRow(NTreeNode node)
        {
            var row = new ListViewItem { Tag = node };
            if (!string.IsNullOrEmpty(node.Notes) && NotesStyle != TreeListNodeNotesStyle.None)
            {
                _group = new ListViewGroup(node.Notes);
                Groups.Add(_group);
                ShowGroups = true;
            }
            if (_group != null) row.Group = _group;
            Items.Add(row);
            node.Row = row;
        }

        public void ClearAllNodes()
        {
            foreach (NTreeNode n in Nodes) n.Row = null;
            Nodes.Clear();
            Items.Clear();
            Groups.Clear();
            _group = null;
        }

        public void BestFitAllColumns()
        {
            AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent);
        }

        public void BestFitAllNodes()
        {
            BestFitAllColumns();
        }

        protected override void OnItemSelectionChanged(ListViewItemSelectionChangedEventArgs e)
        {
            var node = e.Item.Tag as NTreeNode;
            if (e.IsSelected && node != null && !node.Selectable)
            {
                e.Item.Selected = false;
                return;
            }
            base.OnItemSelectionChanged(e);
        }
    }
}
