/*
 * Hosts child components in a native TabControl whose tabs fill the strip, with one new TabPage
 * for each Add call. The preferred size is derived from the largest child plus the tab strip
 * height and the insets.
 */
namespace net.swing {
using System;
using net.awt;

[Serializable]
public class JTabbedPane:JComponent, SwingConstants
{
	internal System.Windows.Forms.TabControl netTab;
	
	public JTabbedPane()
	{
		netTab = (System.Windows.Forms.TabControl) netControl;
		netTab.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight;
	}
	
	protected override System.Windows.Forms.Control CreateControl()
	{
		return new System.Windows.Forms.TabControl();
	}
	
	public AWTComponent Add(string label, AWTComponent comp)
	{
		// The component is also registered with the base container, so GetComponents and the size
		// calculation see it. Its control is then reparented into the new page, and both are
		// docked to fill.
		Add(comp);
		System.Windows.Forms.TabPage p = new System.Windows.Forms.TabPage();
		p.Text = label;
		p.Controls.Add(comp.netControl);
		p.Dock = System.Windows.Forms.DockStyle.Fill;
		comp.netControl.Dock = System.Windows.Forms.DockStyle.Fill;
		
		netTab.Controls.Add(p);
		return comp;
	}
	
	public override net.awt.Dimension GetPreferredSize()
	{
		if (prefSize != null || netTab.IsDisposed)
			return base.GetPreferredSize();
		else
		{
			// Width starts at the tab item width and grows to the widest child. Height is the
			// tallest child plus the tab strip height, then the insets are added. For example,
			// item size 100x20, children 300x200 and 250x260, and 2-pixel insets give 304x284.
			int w = netTab.ItemSize.Width;
			int h = 0;
			AWTComponent c;
			net.awt.Dimension dim;
			foreach (AWTComponent component in GetComponents())
			{
				c = component;
				dim = c.GetPreferredSize();
				w = Math.Max(w, dim.width);
				h = Math.Max(h, dim.height);
			}
			h += netTab.ItemSize.Height;
			
			Insets i = Insets();
			w += i.left + i.right;
			h += i.top + i.bottom;
			
			return new net.awt.Dimension(w, h);
		}
	}
}
}
