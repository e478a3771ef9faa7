/*
 * Menu that nests items by adding their inner items to its own; an item with the text "-" is drawn
 * by Windows Forms as a separator line.
 */
using net.controls;

namespace net.swing{
	public class JMenu : JMenuItem
	{
		public JMenu() : this(null) { }
		public JMenu(string text) : base(text) {}
		
		public JMenuItem Add(JMenuItem item)
		{
			netItem.MenuItems.Add(item.netItem);
			return item;
		}
		
		public void AddSeparator()
		{
			netItem.MenuItems.Add(new System.Windows.Forms.MenuItem("-"));
		}
	}
}
