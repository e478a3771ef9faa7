/*
 * Window event whose source is always null, through ComponentEvent's parameterless constructor.
 */
namespace net.awt.events
{
    public class WindowEvent : ComponentEvent
    {
        public WindowEvent()
        {
        }
    }
}
