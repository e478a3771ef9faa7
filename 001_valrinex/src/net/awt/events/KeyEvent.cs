/*
 * Wraps a Windows Forms key event. The KeyEventArgs constructor fills the key code and the three
 * modifier flags. The KeyPressEventArgs constructor fills only the character, so the code stays
 * Keys.None and every flag stays false.
 */
namespace net.awt.events
{
    public class KeyEvent : InputEvent
    {
        /// <summary>
        /// These VK_ values run from 0 to 4, while GetKeyCode returns a Windows Forms Keys value
        /// such as Keys.Escape, so compare key codes against Keys.
        /// </summary>
        public const int VK_ESCAPE = 0;
        public const int VK_EQUALS = 1;
        public const int VK_MINUS = 2;
        public const int VK_RIGHT = 3;
        public const int VK_LEFT = 4;

        private System.Windows.Forms.Keys keyCode;
        private char keyChar;
        private bool altPressed;
        private bool ctrlPressed;
        private bool shiftPressed;

        public KeyEvent(System.Windows.Forms.KeyEventArgs e)
        {
            keyCode = e.KeyCode;
            altPressed = e.Alt;
            ctrlPressed = e.Control;
            shiftPressed = e.Shift;
        }

        public KeyEvent(System.Windows.Forms.KeyPressEventArgs e)
        {
            keyChar = e.KeyChar;
        }

        public System.Windows.Forms.Keys GetKeyCode()
        {
            return keyCode;
        }

        public char GetKeyChar()
        {
            return keyChar;
        }

        public bool IsAltPressed()
        {
            return altPressed;
        }

        public bool IsCtrlPressed()
        {
            return ctrlPressed;
        }

        public bool IsShiftPressed()
        {
            return shiftPressed;
        }
    }
}
