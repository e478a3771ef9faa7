/*
 * Helpers that run code on a control's thread and find a component's enclosing Window.
 */
namespace net.swing
{
    public class SwingUtilities : SwingConstants
    {
        public delegate void RunDelegate();

        public static void InvokeLater(net.lang.Runnable r, System.Windows.Forms.Control control)
        {
            // Control.Invoke runs r on the control's thread and blocks until it finishes. A
            // control with no parent that is not a Form is skipped silently.
            if (control.Parent != null || control is System.Windows.Forms.Form) {
                control.Invoke(new RunDelegate(r.Run));
            }
        }

        public static net.awt.Window FindOwner(net.awt.AWTComponent comp)
        {
            net.awt.AWTComponent current = comp;
            // Walks up through the parents and returns null when no Window is found.
            while (current != null && !(current is net.awt.Window)) {
                current = current.GetParent();
            }
            return (net.awt.Window) current;
        }
    }
}
