/*
 * Base window listener whose WindowClosing does nothing, so subclasses override only the events
 * they handle.
 */
namespace net.awt.events
{
    using System.Diagnostics.CodeAnalysis;
    using System.Resources;

    public abstract class WindowAdapter : WindowListener
    {
        public WindowAdapter()
        {
        }

        public virtual void WindowClosing(WindowEvent e)
        {
        }
    }
}
