/*
 * Abstract theme that subclasses fill with a name and with colors for the desktop, control text
 * and disabled menu items; AddCustomEntriesToTable adds nothing unless overridden.
 */
using net.awt;

namespace net.swing.plaf.metal{

	public abstract class OceanTheme
	{
		public abstract string GetName ();
		

		 public abstract Color GetDesktopColor ();
		

		 public abstract Color GetInactiveControlTextColor ();
		

		 public abstract Color GetControlTextColor ();
		

		 public abstract Color GetMenuDisabledForeground ();


		public virtual void AddCustomEntriesToTable(UIDefaults d)
		{
		}
	}
}
