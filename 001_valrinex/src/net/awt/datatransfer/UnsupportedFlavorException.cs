/*
 * Thrown by a Transferable asked for a data flavor it does not offer.
 */
namespace net.awt.datatransfer
{
    public class UnsupportedFlavorException : System.Exception
    {
        public UnsupportedFlavorException(DataFlavor flavor) : base("Unsupported data flavor")
        {
        }
    }
}
