/*
 * Component event. The parameterless constructor leaves the source null.
 */
namespace net.awt.events
{
    public class ComponentEvent : AWTEvent
    {
        public ComponentEvent() : this(null)
        {
        }

        public ComponentEvent(object source) : base(source)
        {
        }
    }
}
