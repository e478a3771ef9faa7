/*
 * Puts an image on the system clipboard: CopyImageToClipboard wraps it in this class, which offers
 * the image flavor only, so asking for any other flavor throws UnsupportedFlavorException.
 */
using System;
using net.awt;
using net.awt.datatransfer;

namespace valrinex.prochart
{

	public class TransferableImage : Transferable
	{

		private Image image;

		public static void CopyImageToClipboard(Image image)
		{
			TransferableImage img = new TransferableImage(image);
			Toolkit toolkit = Toolkit.GetDefaultToolkit();
			toolkit.GetSystemClipboard().SetContents(img, null);
		}

		public TransferableImage(Image image)
		{
			this.image = image;
		}

		public virtual System.Object GetTransferData(DataFlavor flavor)
		{
			if (!flavor.Equals(DataFlavor.imageFlavor))
			{
				throw new UnsupportedFlavorException(flavor);
			}
			return image;
		}

		public virtual bool IsDataFlavorSupported(DataFlavor flavor)
		{
			return flavor.Equals(DataFlavor.imageFlavor);
		}

		/// <summary>
		/// Builds a new one-element array on each call, so changing it affects no later caller.
		/// </summary>
		public virtual DataFlavor[] GetTransferDataFlavors()
		{
			DataFlavor[] flavors = new DataFlavor[1];
			flavors[0] = DataFlavor.imageFlavor;
			return flavors;
		}
	}
}
