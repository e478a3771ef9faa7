/*
 * Internal frame whose constructor and members only log their signature through Debug.Api.
 * IsSelected and IsIcon always return false, and SetSelected, SetIcon and ToFront change nothing,
 * so callers see a frame that is never selected or iconified.
 */
namespace net.swing {
using test;
using net.awt;

public class JInternalFrame:JComponent, WindowConstants
{
	
	public JInternalFrame()
	{
		Debug.Api("public net.swing.JInternalFrame()");
		
	}
	
	public bool IsSelected()
	{
		Debug.Api("public boolean net.swing.JInternalFrame.isSelected()");
		return false;
	}
	
	public void SetSelected(bool p1)
	{
		Debug.Api("public void net.swing.JInternalFrame.setSelected(boolean) throws net.beans.PropertyVetoException");
	}
	
	public void ToFront()
	{
		Debug.Api("public void net.swing.JInternalFrame.toFront()");
	}
	
	public bool IsIcon()
	{
		Debug.Api("public boolean net.swing.JInternalFrame.isIcon()");
		return false;
	}
	
	public void SetIcon(bool p1)
	{
		Debug.Api("public void net.swing.JInternalFrame.setIcon(boolean) throws net.beans.PropertyVetoException");
	}
}
}
