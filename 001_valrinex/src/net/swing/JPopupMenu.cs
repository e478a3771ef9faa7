/*
 * Wraps a native ContextMenu that holds the netItem of each JMenuItem added. The constructor gets
 * the menu from the virtual CreateMenu, so subclasses can supply a different ContextMenu.
 */
namespace net.swing {
using net.awt;

public class JPopupMenu
{
	public System.Windows.Forms.ContextMenu netMenu;
	
	public JPopupMenu()
	{
		netMenu = CreateMenu();
	}
	
	protected virtual System.Windows.Forms.ContextMenu CreateMenu()
	{
		return new System.Windows.Forms.ContextMenu();
	}
	
	public JMenuItem Add(JMenuItem item)
	{
		netMenu.MenuItems.Add(item.netItem);
		
		return item;
	}
	
	public void  AddSeparator()
	{
		// A "-" caption makes the native menu draw a separator line.
		netMenu.MenuItems.Add(new System.Windows.Forms.MenuItem("-"));
	}
	
	public void  Insert(JMenuItem item, int index)
	{
		// The item goes in at the given native position, ahead of the item that was there.
		netMenu.MenuItems.Add(index, item.netItem);
	}
	
	public void  Show(net.awt.AWTComponent invoker, int x, int y)
	{
		// x and y are relative to the invoker's control.
		netMenu.Show(invoker.netControl, new System.Drawing.Point(x, y));
	}
	
	public virtual void  SetBackground(net.awt.Color c)
	{
	}
}
}
