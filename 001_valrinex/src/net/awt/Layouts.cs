/*
 * Layout managers of the AWT emulation. A container hands its children to its manager as
 * ILayoutable items (with their constraints) and, before each Layout, its own size through
 * SetSize; the manager then sets the size and location of each visible item within the
 * container's insets. Preferred sizes are worked out from the items' preferred sizes, as in Java.
 */
using System;
using System.Collections.Generic;

namespace net.awt
{
    /// <summary>
    /// Base of the layout managers: it keeps the container, the size it is given and the items in
    /// the order they were added. Placing a manager itself (SetLocation) is ignored: it has no
    /// control of its own.
    /// </summary>
    [Serializable]
    public abstract class AbstractLayoutManager : LayoutManager
    {
        [NonSerialized]
        private AWTContainer container;
        protected Dimension size = new Dimension(0, 0);
        protected readonly List<ILayoutable> items = new List<ILayoutable>();
        protected readonly List<object> constraints = new List<object>();

        public virtual void SetContainer(AWTContainer container)
        {
            this.container = container;
        }

        public AWTContainer GetContainer()
        {
            return container;
        }

        public virtual void AddLayoutable(ILayoutable l, object constraint)
        {
            items.Add(l);
            constraints.Add(constraint);
        }

        public virtual void RemoveLayoutable(ILayoutable l)
        {
            int i = items.IndexOf(l);
            if (i >= 0)
            {
                items.RemoveAt(i);
                constraints.RemoveAt(i);
            }
        }

        public virtual void RemoveAll()
        {
            items.Clear();
            constraints.Clear();
        }

        public void SuspendLayout()
        {
        }

        public void ResumeLayout()
        {
        }

        public virtual Dimension GetMinimumSize()
        {
            return GetPreferredSize();
        }

        public virtual Dimension GetMaximumSize()
        {
            return new Dimension(short.MaxValue, short.MaxValue);
        }

        public abstract Dimension GetPreferredSize();

        public abstract void Layout();

        public void SetSize(Dimension s)
        {
            size = new Dimension(s);
        }

        public void SetLocation(Point p)
        {
        }

        public bool IsVisible()
        {
            return true;
        }

        /// <summary>The container's insets, or none without a container.</summary>
        public Insets Insets()
        {
            return container == null ? new Insets() : container.Insets();
        }

        protected static void Place(ILayoutable l, int x, int y, int width, int height)
        {
            l.SetSize(new Dimension(Math.Max(0, width), Math.Max(0, height)));
            l.SetLocation(new Point(x, y));
        }
    }

    /// <summary>
    /// North and south items get their preferred height and the full width, west and east their
    /// preferred width and the height left between, and the center item the rest. An item added
    /// without a constraint goes to the center.
    /// </summary>
    [Serializable]
    public class BorderLayout : AbstractLayoutManager
    {
        public const string NORTH = "North";
        public const string SOUTH = "South";
        public const string EAST = "East";
        public const string WEST = "West";
        public const string CENTER = "Center";

        private readonly int hgap;
        private readonly int vgap;

        public BorderLayout() : this(0, 0)
        {
        }

        public BorderLayout(int hgap, int vgap)
        {
            this.hgap = hgap;
            this.vgap = vgap;
        }

        /// <summary>The last visible item added at that position.</summary>
        private ILayoutable At(string position)
        {
            ILayoutable found = null;
            for (int i = 0; i < items.Count; i++)
            {
                string c = constraints[i] as string ?? CENTER;
                if (c == position && items[i].IsVisible())
                    found = items[i];
            }
            return found;
        }

        public override Dimension GetPreferredSize()
        {
            Dimension d = new Dimension(0, 0);
            ILayoutable c;
            if ((c = At(EAST)) != null) { Dimension p = c.GetPreferredSize(); d.width += p.width + hgap; d.height = Math.Max(p.height, d.height); }
            if ((c = At(WEST)) != null) { Dimension p = c.GetPreferredSize(); d.width += p.width + hgap; d.height = Math.Max(p.height, d.height); }
            if ((c = At(CENTER)) != null) { Dimension p = c.GetPreferredSize(); d.width += p.width; d.height = Math.Max(p.height, d.height); }
            if ((c = At(NORTH)) != null) { Dimension p = c.GetPreferredSize(); d.width = Math.Max(p.width, d.width); d.height += p.height + vgap; }
            if ((c = At(SOUTH)) != null) { Dimension p = c.GetPreferredSize(); d.width = Math.Max(p.width, d.width); d.height += p.height + vgap; }
            Insets insets = Insets();
            d.width += insets.left + insets.right;
            d.height += insets.top + insets.bottom;
            return d;
        }

        public override void Layout()
        {
            Insets insets = Insets();
            int top = insets.top, bottom = size.height - insets.bottom;
            int left = insets.left, right = size.width - insets.right;
            ILayoutable c;
            if ((c = At(NORTH)) != null)
            {
                int h = c.GetPreferredSize().height;
                Place(c, left, top, right - left, h);
                top += h + vgap;
            }
            if ((c = At(SOUTH)) != null)
            {
                int h = c.GetPreferredSize().height;
                Place(c, left, bottom - h, right - left, h);
                bottom -= h + vgap;
            }
            if ((c = At(EAST)) != null)
            {
                int w = c.GetPreferredSize().width;
                Place(c, right - w, top, w, bottom - top);
                right -= w + hgap;
            }
            if ((c = At(WEST)) != null)
            {
                int w = c.GetPreferredSize().width;
                Place(c, left, top, w, bottom - top);
                left += w + hgap;
            }
            if ((c = At(CENTER)) != null)
                Place(c, left, top, right - left, bottom - top);
        }
    }

    /// <summary>
    /// Items in a row at their preferred sizes, wrapping to a new row when the width is used up;
    /// each row is aligned left, centered or right, and its items centered vertically.
    /// </summary>
    [Serializable]
    public class FlowLayout : AbstractLayoutManager
    {
        public const int LEFT = 0;
        public const int CENTER = 1;
        public const int RIGHT = 2;

        private readonly int align;
        private int hgap;
        private int vgap;

        public FlowLayout() : this(CENTER, 5, 5)
        {
        }

        public FlowLayout(int align) : this(align, 5, 5)
        {
        }

        public FlowLayout(int align, int hgap, int vgap)
        {
            this.align = align;
            this.hgap = hgap;
            this.vgap = vgap;
        }

        public void SetHgap(int hgap)
        {
            this.hgap = hgap;
        }

        public void SetVgap(int vgap)
        {
            this.vgap = vgap;
        }

        /// <summary>All visible items in one row.</summary>
        public override Dimension GetPreferredSize()
        {
            Dimension d = new Dimension(0, 0);
            bool first = true;
            foreach (ILayoutable l in items)
            {
                if (!l.IsVisible())
                    continue;
                Dimension p = l.GetPreferredSize();
                d.height = Math.Max(d.height, p.height);
                if (!first)
                    d.width += hgap;
                d.width += p.width;
                first = false;
            }
            Insets insets = Insets();
            d.width += insets.left + insets.right + hgap * 2;
            d.height += insets.top + insets.bottom + vgap * 2;
            return d;
        }

        public override void Layout()
        {
            Insets insets = Insets();
            int maxWidth = size.width - (insets.left + insets.right + hgap * 2);
            int y = insets.top + vgap;
            List<ILayoutable> row = new List<ILayoutable>();
            int rowWidth = 0, rowHeight = 0;
            foreach (ILayoutable l in items)
            {
                if (!l.IsVisible())
                    continue;
                Dimension p = l.GetPreferredSize();
                if (row.Count > 0 && rowWidth + hgap + p.width > maxWidth)
                {
                    PlaceRow(row, insets, maxWidth - rowWidth, y, rowHeight);
                    y += rowHeight + vgap;
                    row.Clear();
                    rowWidth = 0;
                    rowHeight = 0;
                }
                rowWidth += (row.Count > 0 ? hgap : 0) + p.width;
                rowHeight = Math.Max(rowHeight, p.height);
                row.Add(l);
            }
            if (row.Count > 0)
                PlaceRow(row, insets, maxWidth - rowWidth, y, rowHeight);
        }

        private void PlaceRow(List<ILayoutable> row, Insets insets, int free, int y, int rowHeight)
        {
            int x = insets.left + hgap;
            if (align == CENTER)
                x += free / 2;
            else if (align == RIGHT)
                x += free;
            foreach (ILayoutable l in row)
            {
                Dimension p = l.GetPreferredSize();
                Place(l, x, y + (rowHeight - p.height) / 2, p.width, p.height);
                x += p.width + hgap;
            }
        }
    }

    /// <summary>
    /// Items in a grid of equal cells, filled row by row; with rows given, the number of columns
    /// follows from the item count, as in Java.
    /// </summary>
    [Serializable]
    public class GridLayout : AbstractLayoutManager
    {
        private readonly int rows;
        private readonly int cols;
        private readonly int hgap;
        private readonly int vgap;

        public GridLayout(int rows, int cols) : this(rows, cols, 0, 0)
        {
        }

        public GridLayout(int rows, int cols, int hgap, int vgap)
        {
            this.rows = rows;
            this.cols = cols;
            this.hgap = hgap;
            this.vgap = vgap;
        }

        private void Grid(out int nrows, out int ncols)
        {
            int n = items.Count;
            nrows = rows;
            ncols = cols;
            if (nrows > 0)
                ncols = Math.Max(1, (n + nrows - 1) / nrows);
            else
                nrows = Math.Max(1, (n + ncols - 1) / Math.Max(1, ncols));
        }

        public override Dimension GetPreferredSize()
        {
            int nrows, ncols;
            Grid(out nrows, out ncols);
            int w = 0, h = 0;
            foreach (ILayoutable l in items)
            {
                Dimension p = l.GetPreferredSize();
                w = Math.Max(w, p.width);
                h = Math.Max(h, p.height);
            }
            Insets insets = Insets();
            return new Dimension(insets.left + insets.right + ncols * w + (ncols - 1) * hgap,
                                 insets.top + insets.bottom + nrows * h + (nrows - 1) * vgap);
        }

        public override void Layout()
        {
            int nrows, ncols;
            Grid(out nrows, out ncols);
            Insets insets = Insets();
            int w = (size.width - (insets.left + insets.right) - (ncols - 1) * hgap) / ncols;
            int h = (size.height - (insets.top + insets.bottom) - (nrows - 1) * vgap) / nrows;
            for (int i = 0; i < items.Count; i++)
            {
                int r = i / ncols, c = i % ncols;
                Place(items[i], insets.left + c * (w + hgap), insets.top + r * (h + vgap), w, h);
            }
        }
    }
}
