/*
 * Input event base. ALT_DOWN_MASK is 0, and IsMetaDown returns false unless a subclass overrides
 * it.
 */
namespace net.awt.events
{
    public class InputEvent : ComponentEvent
    {
        public const int ALT_DOWN_MASK = 0;

        public InputEvent() : base(null)
        {
        }

        public virtual bool IsMetaDown()
        {
            return false;
        }
    }
}
