/*
 * Copies image content to the Windows clipboard as a bitmap, and ignores transferables without the
 * image flavor. The method locks on the instance, and Windows Forms clipboard calls need an STA
 * thread.
 */
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace net.awt.datatransfer
{
    public class Clipboard
    {
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void SetContents(Transferable transferable, ClipboardOwner owner)
        {
            if (transferable.IsDataFlavorSupported(DataFlavor.imageFlavor)) {
                net.awt.image.BufferedImage image = (net.awt.image.BufferedImage) transferable.GetTransferData(DataFlavor.imageFlavor);
                System.Windows.Forms.Clipboard.SetData(DataFormats.Bitmap, image.netBitmap);
            }
        }
    }
}
