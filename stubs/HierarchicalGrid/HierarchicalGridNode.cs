// Stand-in for the HierarchicalGrid library's tree row and its child list, which no registry serves.
// Written from the project's callers (005_Processing ClsDisplayGridManager*.vb): a node is a grid row
// that holds child nodes; the grid shows the children under their parent when it is expanded.
using System.Collections.ObjectModel;
using System.Windows.Forms;

namespace HierarchicalGrid
{
    public class HierarchicalGridNode : DataGridViewRow
    {
        private HierarchicalGridNodeCollection _nodes;
        internal HierarchicalGridView Grid;
        internal bool Expanded;
        internal object[] Values;

        public HierarchicalGridNodeCollection Nodes
        {
            get { return _nodes ?? (_nodes = new HierarchicalGridNodeCollection(this, null)); }
        }

        public HierarchicalGridNode Parent { get; internal set; }

        public bool HasChildren
        {
            get { return _nodes != null && _nodes.Count > 0; }
        }

        internal int Level
        {
            get { return Parent == null ? 0 : Parent.Level + 1; }
        }
    }

    public class HierarchicalGridNodeCollection : Collection<HierarchicalGridNode>
    {
        private readonly HierarchicalGridNode _owner;
        private readonly HierarchicalGridView _grid;

        internal HierarchicalGridNodeCollection(HierarchicalGridNode owner, HierarchicalGridView grid)
        {
            _owner = owner;
            _grid = grid;
        }

        private HierarchicalGridView Grid
        {
            get { return _grid ?? (_owner == null ? null : _owner.Grid); }
        }

        /// <summary>Adds a node whose cells take the values in column order.</summary>
        public HierarchicalGridNode Add(params object[] values)
        {
            var node = new HierarchicalGridNode { Values = values };
            Add(node);
            return node;
        }

        public new void Add(HierarchicalGridNode node)
        {
            base.Add(node);
        }

        protected override void InsertItem(int index, HierarchicalGridNode item)
        {
            item.Parent = _owner;
            base.InsertItem(index, item);
            var grid = Grid;
            if (grid == null) return;
            // The row goes after the previous sibling and all its descendants, or right after
            // the parent when it is the first child.
            int row = index > 0 ? HierarchicalGridView.LastRowIndex(this[index - 1]) + 1
                                : (_owner == null ? 0 : _owner.Index + 1);
            grid.Attach(item, row);
        }

        protected override void RemoveItem(int index)
        {
            var item = this[index];
            if (Grid != null) Grid.Detach(item);
            item.Parent = null;
            base.RemoveItem(index);
        }

        protected override void ClearItems()
        {
            foreach (var item in this)
            {
                if (Grid != null) Grid.Detach(item);
                item.Parent = null;
            }
            base.ClearItems();
        }
    }
}
