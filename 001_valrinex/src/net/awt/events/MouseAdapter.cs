/*
 * Implements the button, wheel and motion mouse listener interfaces with empty virtual callbacks.
 * One subclass instance can therefore be registered as several listener kinds and override only
 * the events it handles.
 */
namespace net.awt.events{
	public abstract class MouseAdapter : MouseListener, MouseWheelListener, MouseMotionListener
	{
		public virtual void MouseExited(MouseEvent e)
		{
		}
		
		public virtual void MouseClicked(MouseEvent e)
		{
		}
		
		public virtual void MouseEntered(MouseEvent e)
		{
		}
		
		public virtual void MouseReleased(MouseEvent e)
		{
		}
		
		public virtual void MousePressed(MouseEvent e)
		{
		}
		
		public virtual void MouseWheelMoved(MouseWheelEvent e)
		{
		}
		
		public virtual void MouseDragged(MouseEvent e)
		{
		}
		
		public virtual void MouseMoved(MouseEvent e)
		{
		}
	}
}
