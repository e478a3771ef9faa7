/*
 * Key listener whose three callbacks do nothing, so subclasses override only the ones they need.
 */
namespace net.awt.events{
	public abstract class KeyAdapter : KeyListener
	{
		public virtual void KeyPressed(KeyEvent e)
		{
		}
		
		public virtual void KeyReleased(KeyEvent e)
		{
		}
		
		public virtual void KeyTyped(KeyEvent e)
		{
		}
	}
}
