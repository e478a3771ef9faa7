/*
 * Mouse event built from Windows Forms arguments. It records the position and whether the right
 * button caused the event.
 */
using System;

namespace net.awt.events
{
    public class MouseEvent : InputEvent
    {
        private int x;
        private int y;
        private bool popup;

        protected internal MouseEvent()
        {
        }

        /// <summary>
        /// Plain EventArgs carry no position, so x and y stay 0 and popup stays false.
        /// </summary>
        public MouseEvent(EventArgs netEvent)
        {
        }

        public MouseEvent(System.Windows.Forms.MouseEventArgs netEvent)
        {
            x = netEvent.X;
            y = netEvent.Y;
            // Only the right button counts as a popup trigger, and IsMetaDown reports the same
            // flag.
            popup = netEvent.Button == System.Windows.Forms.MouseButtons.Right;
        }

        public Point GetPoint()
        {
            return new Point(x, y);
        }

        public int GetX()
        {
            return x;
        }

        public int GetY()
        {
            return y;
        }

        public bool IsPopupTrigger()
        {
            return popup;
        }

        public override bool IsMetaDown()
        {
            return IsPopupTrigger();
        }
    }
}
