/*
 * Thrown when a property change is refused, as JInternalFrame.SetSelected may report.
 */
namespace net.beans
{
    public class PropertyVetoException : System.Exception
    {
    }
}
