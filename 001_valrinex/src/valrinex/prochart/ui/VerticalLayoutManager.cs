/*
 * Stacks a container's visible components top to bottom at their preferred heights, inside the
 * container's insets, and gives them all one common width. Every size query returns the same
 * preferred size: the widest visible component plus the left and right insets, by the sum of the
 * visible heights plus the top and bottom insets. For widths 100 and 140, heights 30 and 50 and
 * insets of 5, that is 150 by 90. The add and remove calls keep no state, since every layout reads
 * the container's children directly.
 */
using System;
using net.awt;
using net.swing;

namespace valrinex.prochart.ui
{
	/// <summary> A layout manager that counts on its contents having identical
	/// maximum widths.
	/// </summary>
	[Serializable]
	public class VerticalLayoutManager:AbstractLayoutManager
	{
		/// <summary> default constructor.</summary>
		public VerticalLayoutManager()
		{
		}
		
		public virtual Dimension MinimumLayoutSize(AWTContainer target)
		{
			return PreferredLayoutSize(target);
		}
		
		public virtual Dimension PreferredLayoutSize(AWTContainer target)
		{
			// The container's tree lock is held so that the child list is read consistently.
			lock (target.GetTreeLock())
			{
				Dimension dim = new Dimension(0, 0);
				int ncomponents = target.GetComponentCount();
				
				for (int i = 0; i < ncomponents; i++)
				{
					AWTComponent m = target.GetComponent(i);
					if (m.IsVisible())
					{
						Dimension d = m.GetPreferredSize();
						dim.width = System.Math.Max(dim.width, d.width);
						dim.height += d.height;
					}
				}
				
				Insets insets = target.GetInsets();
				dim.width += insets.left + insets.right;
				dim.height += insets.top + insets.bottom;
				return dim;
			}
		}
		
		public virtual Dimension MaximumLayoutSize(AWTContainer target)
		{
			return PreferredLayoutSize(target);
		}
		
		public virtual void  AddLayoutComponent(System.String name, AWTComponent comp)
		{
		}
		
		public virtual void  RemoveLayoutComponent(AWTComponent comp)
		{
		}
		
		public virtual void  LayoutContainer(AWTContainer target)
		{
			lock (target.GetTreeLock())
			{
				Insets insets = target.GetInsets();
				int x = insets.left;
				int y = insets.top;
				int ncomponents = target.GetComponentCount();
				int maxWidth = 0;
				for (int i = 0; i < ncomponents; i++)
				{
					AWTComponent m = target.GetComponent(i);
					if (m.IsVisible())
					{
						Dimension d = m.GetPreferredSize();
						maxWidth = System.Math.Max(maxWidth, d.width);
						y += d.height;
					}
				}
				// A Box target also stretches its children to its own current width when that is
				// wider.
				if ((target is Box))
					maxWidth = System.Math.Max(maxWidth, target.GetSize().width);
				
				x = insets.left;
				y = insets.top;
				
				// Second pass: each visible child gets the common width and its preferred height
				// and is placed directly below the previous one; hidden children take no space.
				for (int i = 0; i < ncomponents; i++)
				{
					AWTComponent m = target.GetComponent(i);
					if (m.IsVisible())
					{
						Dimension d = m.GetPreferredSize();
						d.width = maxWidth;
						m.SetSize(d.width, d.height);
						m.SetLocation(x, y);
						y += d.height;
					}
				}
			}
		}
		
		public virtual void  AddLayoutComponent(AWTComponent comp, System.Object constraints)
		{
		}
		
		public virtual float GetLayoutAlignmentX(AWTContainer target)
		{
			return 0.0f;
		}
		
		public virtual float GetLayoutAlignmentY(AWTContainer target)
		{
			return 0.0f;
		}
		
		public virtual void  InvalidateLayout(AWTContainer target)
		{
		}
		
		/// <summary>
		/// These delegate to the container that GetContainer returns.
		/// </summary>
		public override Dimension GetMinimumSize()
		{
			return MinimumLayoutSize(GetContainer());
		}
		
		public override Dimension GetMaximumSize()
		{
			return MaximumLayoutSize(GetContainer());
		}
		
		public override Dimension GetPreferredSize()
		{
			return PreferredLayoutSize(GetContainer());
		}
		
		public override void  Layout()
		{
			LayoutContainer(GetContainer());
		}
		
		public override void  AddLayoutable(ILayoutable l, System.Object constraints)
		{
		}
		
		public override void  RemoveLayoutable(ILayoutable l)
		{
		}
		
		public override void  RemoveAll()
		{
		}
	}
}
