/*
 * Layered pane whose constructor only logs its signature through Debug.Api.
 */
namespace net.swing {
using test;

public class JLayeredPane:JComponent
{
	
	public JLayeredPane()
	{
		Debug.Api("public net.swing.JLayeredPane()");
	}
}
}
