/*
 * Writes a BufferedImage's GDI+ bitmap to a stream, and wraps a decoded stream image in a new
 * BufferedImage.
 */
using net.awt.image;

namespace net.imageio
{
    public class ImageIO
    {
        public static bool Write(BufferedImage image, string format, System.IO.Stream stream)
        {
            System.Drawing.Imaging.ImageFormat imageFormat = null;
            // Format names must be lower case: "PNG" matches nothing, and Write returns false
            // without touching the stream.
            if (format == "png") imageFormat = System.Drawing.Imaging.ImageFormat.Png;
            else if (format == "gif") imageFormat = System.Drawing.Imaging.ImageFormat.Gif;
            else if (format == "jpg" || format == "jpeg") imageFormat = System.Drawing.Imaging.ImageFormat.Jpeg;
            if (imageFormat == null) {
                return false;
            }
            else {
                image.netBitmap.Save(stream, imageFormat);
                return true;
            }
        }

        public static BufferedImage Read(System.IO.Stream stream)
        {
            // GDI+ needs the stream to stay open for as long as the decoded image is in use.
            return new BufferedImage(System.Drawing.Image.FromStream(stream));
        }
    }
}
