/*
 * Keeps an ordered list of child components and passes them to an optional layout manager, which
 * then decides positions and sizes. Add sets the child's parent, appends it to the list and
 * registers it with the manager under its constraint, and Remove undoes each of these steps.
 * Layout hands the container's current size to the manager before asking it to lay out. Size
 * queries defer to the manager when one is set and to the base component otherwise.
 */
using System.Drawing;

namespace net.awt
{
    public class AWTContainer : AWTComponent
    {
        /// <summary>
        /// When null, children are still tracked but not positioned, and size queries fall back to
        /// the base component.
        /// </summary>
        LayoutManager layoutManager;
        /// <summary>
        /// Keeps insertion order, which GetComponent indexes and GetComponents copies.
        /// </summary>
        System.Collections.ArrayList components;

        public AWTContainer()
        {
            this.components = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Adds with a null constraint and returns the same component so calls can be chained.
        /// </summary>
        public virtual AWTComponent Add(AWTComponent comp)
        {
            Add(comp, null);
            return comp;
        }

        /// <summary>
        /// Parent is set first, then the child is listed, then the manager is told. Putting the
        /// child's native control into a Windows Forms parent is left to subclasses such as JPanel.
        /// </summary>
        public virtual void Add(AWTComponent comp, object constraint)
        {
            comp.SetParent(this);
            components.Add(comp);
            if (layoutManager != null)
                layoutManager.AddLayoutable(comp, constraint);
        }

        /// <summary>
        /// The parent is cleared even when the component is not in the list; ArrayList.Remove
        /// simply does nothing in that case.
        /// </summary>
        public virtual void Remove(AWTComponent comp)
        {
            comp.SetParent(null);
            components.Remove(comp);

            if (layoutManager != null)
                layoutManager.RemoveLayoutable(comp);
        }

        public virtual void RemoveAll()
        {
            // Iterates over a snapshot array, last to first, so removals do not disturb the loop
            // while the live list shrinks.
            AWTComponent[] comps = GetComponents();
            for (int i = comps.Length - 1; i >= 0; i--)
                Remove(comps[i]);
        }

        public override void Layout()
        {
            base.Layout();
            if (layoutManager != null)
            {
                // The size is passed before Layout so the manager arranges children within the
                // container's current bounds.
                layoutManager.SetSize(GetSize());
                layoutManager.Layout();
            }
        }

        public virtual LayoutManager GetLayout()
        {
            return layoutManager;
        }

        /// <summary>
        /// Only a non-null manager is told which container it serves; null just clears the field.
        /// </summary>
        public virtual void SetLayout(LayoutManager layoutManager)
        {
            if (layoutManager != null)
            {
                this.layoutManager = layoutManager;
                layoutManager.SetContainer(this);
            }
            else
                this.layoutManager = null;
        }

        public AWTComponent GetComponent(int index)
        {
            // An index outside 0 to count - 1 throws ArgumentOutOfRangeException from ArrayList.
            return (AWTComponent)components[index];
        }

        public int GetComponentCount()
        {
            return components.Count;
        }

        public AWTComponent[] GetComponents()
        {
            AWTComponent[] comps = new AWTComponent[GetComponentCount()];
            for (int i = 0; i < comps.Length; i++)
                comps[i] = GetComponent(i);
            return comps;
        }

        public virtual void Invalidate()
        {
            netControl.Invalidate();
        }

        /// <summary>
        /// Validate lays out first, then repaints, so the repaint shows the new positions.
        /// </summary>
        public virtual void Validate()
        {
            Layout();
            Repaint();
        }

        public override Dimension GetMinimumSize()
        {
            if (layoutManager != null)
                return layoutManager.GetMinimumSize();
            else
                return base.GetMinimumSize();
        }

        public override Dimension GetMaximumSize()
        {
            if (layoutManager != null)
                return layoutManager.GetMaximumSize();
            else
                return base.GetMaximumSize();
        }

        /// <summary>
        /// A stored prefSize always wins. Otherwise the manager's or base size is used, and when
        /// the control is a NetBox (the group box JComponent.SetBorder wraps around titled
        /// components) the box's frame (its title and edges, around the area that holds the
        /// content) is added on top.
        /// </summary>
        public override Dimension GetPreferredSize()
        {
            if (prefSize != null)
                return prefSize;
            else
            {
                Dimension size = null;
                if (layoutManager != null)
                    size = layoutManager.GetPreferredSize();
                else
                    size = base.GetPreferredSize();

                if (netControl is net.controls.NetBox)
                {
                    size.width += netControl.Width - netControl.DisplayRectangle.Width;
                    size.height += netControl.Height - netControl.DisplayRectangle.Height;
                }

                return size;
            }
        }

        /// <summary>
        /// Keeps the manager's size in step with the container so its next layout uses the new
        /// bounds.
        /// </summary>
        public override void SetSize(net.awt.Dimension size)
        {
            base.SetSize(size);
            if (layoutManager != null)
                layoutManager.SetSize(size);
        }

        public override void SetLocation(net.awt.Point p)
        {
            base.SetLocation(p);
        }
    }
}
