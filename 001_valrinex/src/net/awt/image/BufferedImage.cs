/*
 * Off-screen image over a GDI+ image kept in netBitmap. Its graphics draw into that image.
 */
namespace net.awt.image
{
    /// <summary>Implemented by components that images report their loading to; declares nothing.</summary>
    public interface ImageObserver
    {
    }

    public class BufferedImage : net.awt.Image
    {
        public const int TYPE_INT_RGB = 1;

        internal System.Drawing.Image netBitmap;

        /// <summary>A new image of that size; TYPE_INT_RGB is the only type the callers ask for.</summary>
        public BufferedImage(int width, int height, int imageType)
        {
            netBitmap = new System.Drawing.Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppRgb);
        }

        public BufferedImage(System.Drawing.Image netBitmap)
        {
            this.netBitmap = netBitmap;
        }

        public int GetWidth()
        {
            return netBitmap.Width;
        }

        public int GetHeight()
        {
            return netBitmap.Height;
        }

        /// <summary>Each call gives a new graphics on the image; Dispose releases it.</summary>
        public Graphics CreateGraphics()
        {
            return new Graphics2D(System.Drawing.Graphics.FromImage(netBitmap), false);
        }
    }
}
