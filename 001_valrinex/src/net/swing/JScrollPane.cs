/*
 * Scrolls a view inside a panel. A JPanel view gets no layout manager and uses native AutoScroll,
 * and Layout sizes it by hand. Any other view is placed in the center of a BorderLayout and
 * stretched to fit.
 */
namespace net.swing {
using net.awt;

public class JScrollPane:JPanel, ScrollPaneConstants
{
	private AWTComponent view;
	private int vsbPolicy;
	private int hsbPolicy;
	
	public JScrollPane(AWTComponent view, int vsbPolicy, int hsbPolicy)
	{
		this.view = view;
		this.vsbPolicy = vsbPolicy;
		this.hsbPolicy = hsbPolicy;
		
		if (view is JPanel)
		{
			SetLayout(null);
			netPanel.AutoScroll = true;
		}
		else
			SetLayout(new BorderLayout());
		
		Add(view, BorderLayout.CENTER);
	}
	
	public JScrollPane(AWTComponent view):this(view, 0, 0)
	{
	}
	
	public AWTComponent GetViewport()
	{
		return view;
	}
	
	public override void  Layout()
	{
		if (GetLayout() != null)
		{
			
			base.Layout();
		}
		else
		{
			net.awt.Dimension d = view.GetPreferredSize();
			// A policy of 1, or a view smaller than the client area, stretches that dimension to
			// the visible area. A larger view keeps its preferred size, so AutoScroll can show
			// bars. For example, a 500x200 view in a 300x250 client area becomes 500x250.
			if (hsbPolicy == ScrollPaneConstants_Constants.HORIZONTAL_SCROLLBAR_NEVER || d.width < netPanel.ClientSize.Width)
				d.width = netPanel.ClientSize.Width;
			if (vsbPolicy == ScrollPaneConstants_Constants.VERTICAL_SCROLLBAR_NEVER || d.height < netPanel.ClientSize.Height)
				d.height = netPanel.ClientSize.Height;
			
			bool autoScroll = netPanel.AutoScroll;
			if (autoScroll)
				netPanel.AutoScroll = false;
			view.SetSize(d);
			if (autoScroll)
			{
				netPanel.AutoScroll = autoScroll;
				view.SetSize(d);
			}
		}
	}
}
}
