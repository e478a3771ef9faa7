// Stand-in for the HierarchicalGrid library's tree grid, which no registry serves. Written from the
// project's callers (005_Processing ClsDisplayGridManager*.vb, 010_LanroTra FrmMain): a grid whose
// rows are nodes with child nodes. Every node is a row of the grid; the rows of a collapsed
// node's children are hidden. A click on the box in a tree column expands or collapses the node
// and raises NodeExpanded on expanding. Sorting keeps each child under its parent. A group row
// whose cell in a sum column of the DataGridSource is empty shows the sum of its children.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Nevron.UI.WinForm.Controls;

namespace HierarchicalGrid
{
    public class ExpandedEventArgs : EventArgs
    {
        public ExpandedEventArgs(HierarchicalGridNode node)
        {
            Node = node;
        }

        public HierarchicalGridNode Node { get; private set; }
    }

    public class HierarchicalGridView : NDataGridView
    {
        private const int Indent = 16;
        private const int Glyph = 9;
        private readonly HierarchicalGridNodeCollection _nodes;
        private bool _ordering;

        public event EventHandler<ExpandedEventArgs> NodeExpanded;

        public HierarchicalGridView()
        {
            _nodes = new HierarchicalGridNodeCollection(null, this);
            RowTemplate = new HierarchicalGridNode();
        }

        public HierarchicalGridNodeCollection Nodes
        {
            get { return _nodes; }
        }

        public new DataGridSource DataSource { get; set; }

        public HierarchicalGridNode GetNodeForRow(int rowIndex)
        {
            return (HierarchicalGridNode)Rows[rowIndex];
        }

        internal static int LastRowIndex(HierarchicalGridNode node)
        {
            int last = node.Index;
            if (node.HasChildren)
                foreach (var child in node.Nodes)
                    if (child.Grid != null) last = Math.Max(last, LastRowIndex(child));
            return last;
        }

        internal void Attach(HierarchicalGridNode node, int rowIndex)
        {
            node.Grid = this;
            if (node.Cells.Count == 0) node.CreateCells(this, node.Values ?? new object[0]);
            node.Values = null;
            Rows.Insert(rowIndex, node);
            node.Visible = IsShown(node);
            if (node.Parent != null) InvalidateRow(node.Parent.Index);
            if (!node.HasChildren) return;
            int next = rowIndex + 1;
            foreach (var child in node.Nodes)
            {
                Attach(child, next);
                next = LastRowIndex(child) + 1;
            }
        }

        internal void Detach(HierarchicalGridNode node)
        {
            if (node.HasChildren)
                foreach (var child in node.Nodes) Detach(child);
            if (node.DataGridView == this) Rows.Remove(node);
            node.Grid = null;
        }

        private static bool IsShown(HierarchicalGridNode node)
        {
            return node.Parent == null || (node.Parent.Expanded && IsShown(node.Parent));
        }

        private void Toggle(HierarchicalGridNode node)
        {
            node.Expanded = !node.Expanded;
            foreach (var child in node.Nodes) Show(child, node.Expanded);
            InvalidateRow(node.Index);
            if (node.Expanded && NodeExpanded != null) NodeExpanded(this, new ExpandedEventArgs(node));
        }

        private static void Show(HierarchicalGridNode node, bool shown)
        {
            node.Visible = shown;
            if (node.HasChildren)
                foreach (var child in node.Nodes) Show(child, shown && node.Expanded);
        }

        private static bool IsTreeColumn(DataGridViewColumn column)
        {
            return column is HierarchicalGridColumn || column is HierarchicalGridImageColumn;
        }

        protected override void OnCellMouseClick(DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex >= 0 && e.ColumnIndex >= 0 && IsTreeColumn(Columns[e.ColumnIndex]))
            {
                var node = Rows[e.RowIndex] as HierarchicalGridNode;
                if (node != null && node.HasChildren && e.X < node.Level * Indent + Glyph + 8) Toggle(node);
            }
            base.OnCellMouseClick(e);
        }

        protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
        {
            if (DataSource != null && e.RowIndex >= 0 && e.ColumnIndex >= 0 && IsEmpty(e.Value))
            {
                var node = Rows[e.RowIndex] as HierarchicalGridNode;
                foreach (var group in DataSource.GroupColumns)
                    if (node != null && node.HasChildren && group.GroupType == GroupTypeEnum.sum
                        && group.ColumnName == Columns[e.ColumnIndex].Name)
                        e.Value = Sum(node, e.ColumnIndex);
            }
            base.OnCellFormatting(e);
        }

        private static bool IsEmpty(object value)
        {
            return value == null || value == DBNull.Value || value.ToString().Length == 0;
        }

        private static double Sum(HierarchicalGridNode node, int columnIndex)
        {
            double sum = 0, d;
            foreach (var child in node.Nodes)
            {
                object v = child.Cells[columnIndex].Value;
                if (IsEmpty(v) && child.HasChildren) sum += Sum(child, columnIndex);
                else if (v != null && double.TryParse(v.ToString(), out d)) sum += d;
            }
            return sum;
        }

        protected override void OnCellPainting(DataGridViewCellPaintingEventArgs e)
        {
            base.OnCellPainting(e);
            if (e.Handled || e.RowIndex < 0 || e.ColumnIndex < 0 || !IsTreeColumn(Columns[e.ColumnIndex])) return;
            var node = Rows[e.RowIndex] as HierarchicalGridNode;
            if (node == null) return;
            bool selected = (e.State & DataGridViewElementStates.Selected) != 0;
            e.Paint(e.ClipBounds, DataGridViewPaintParts.Background | DataGridViewPaintParts.SelectionBackground | DataGridViewPaintParts.Border);
            Rectangle cell = e.CellBounds;
            int x = cell.X + node.Level * Indent + 4;
            if (node.HasChildren)
            {
                var box = new Rectangle(x, cell.Y + (cell.Height - Glyph) / 2, Glyph - 1, Glyph - 1);
                e.Graphics.FillRectangle(Brushes.White, box);
                e.Graphics.DrawRectangle(Pens.Gray, box);
                int mid = box.Y + box.Height / 2;
                e.Graphics.DrawLine(Pens.Black, box.X + 2, mid, box.Right - 2, mid);
                if (!node.Expanded) e.Graphics.DrawLine(Pens.Black, box.X + box.Width / 2, box.Y + 2, box.X + box.Width / 2, box.Bottom - 2);
            }
            x += Glyph + 4;
            var content = new Rectangle(x, cell.Y, Math.Max(0, cell.Right - x), cell.Height);
            var image = e.FormattedValue as Image;
            if (image != null)
            {
                GraphicsState state = e.Graphics.Save();
                e.Graphics.SetClip(content);
                e.Graphics.DrawImage(image, x, cell.Y + (cell.Height - image.Height) / 2, image.Width, image.Height);
                e.Graphics.Restore(state);
            }
            else
            {
                TextRenderer.DrawText(e.Graphics, Convert.ToString(e.FormattedValue), e.CellStyle.Font, content,
                    selected ? e.CellStyle.SelectionForeColor : e.CellStyle.ForeColor,
                    TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            }
            e.Handled = true;
        }

        // Sorting orders the rows by the sort column; the nodes are then put back in tree order,
        // each child under its parent, keeping the sorted order among siblings.
        protected override void OnSorted(EventArgs e)
        {
            if (!_ordering && _nodes.Count > 0)
            {
                _ordering = true;
                try
                {
                    int row = 0;
                    foreach (var node in Ordered(_nodes)) row = Place(node, row);
                }
                finally
                {
                    _ordering = false;
                }
            }
            base.OnSorted(e);
        }

        private int Place(HierarchicalGridNode node, int row)
        {
            if (node.Index != row)
            {
                Rows.Remove(node);
                Rows.Insert(row, node);
                node.Visible = IsShown(node);
            }
            row++;
            if (node.HasChildren)
                foreach (var child in Ordered(node.Nodes)) row = Place(child, row);
            return row;
        }

        private static HierarchicalGridNode[] Ordered(HierarchicalGridNodeCollection nodes)
        {
            var ordered = new HierarchicalGridNode[nodes.Count];
            nodes.CopyTo(ordered, 0);
            Array.Sort(ordered, (a, b) => a.Index.CompareTo(b.Index));
            return ordered;
        }
    }
}
