/*
 * Desktop pane whose constructor only logs its signature through Debug.Api.
 */
namespace net.swing {
using test;

public class JDesktopPane:JLayeredPane
{
	
	public JDesktopPane()
	{
		Debug.Api("public net.swing.JDesktopPane()");
		
	}
}
}
