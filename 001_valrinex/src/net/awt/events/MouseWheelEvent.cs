/*
 * Mouse wheel event built from Windows Forms arguments. The rotation counts notches as Java does:
 * negative when the wheel turns away from the user (up), positive toward the user.
 */
namespace net.awt.events
{
    public class MouseWheelEvent : MouseEvent
    {
        private readonly int wheelRotation;

        public MouseWheelEvent(System.Windows.Forms.MouseEventArgs netEvent) : base(netEvent)
        {
            wheelRotation = -netEvent.Delta / System.Windows.Forms.SystemInformation.MouseWheelScrollDelta;
            if (wheelRotation == 0 && netEvent.Delta != 0)
                wheelRotation = netEvent.Delta > 0 ? -1 : 1;
        }

        public int GetWheelRotation()
        {
            return wheelRotation;
        }
    }

    /// <summary>Named by TemplateDialog's imports; no component reports resizes through it.</summary>
    public interface ComponentListener
    {
    }
}
