/*
 * Abstract image whose size and graphics calls cast this to BufferedImage and delegate to it, so
 * any other subclass throws InvalidCastException. The observer argument is not used.
 */
using System.Drawing;
using net.util;
using net.awt.image;

namespace net.awt
{
    public abstract class Image
    {
        public int GetWidth(ImageObserver p)
        {
            return ((BufferedImage) this).GetWidth();
        }

        public int GetHeight(ImageObserver p)
        {
            return ((BufferedImage) this).GetHeight();
        }

        public Graphics GetGraphics()
        {
            return ((BufferedImage) this).CreateGraphics();
        }
    }
}
