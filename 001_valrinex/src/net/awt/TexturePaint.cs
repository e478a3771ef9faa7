/*
 * Texture paint whose constructor only passes its signature to test.Debug.Api. The image and
 * rectangle are not used.
 */
namespace net.awt
{
    public class TexturePaint : Paint
    {
        public TexturePaint(net.awt.image.BufferedImage p1, net.awt.geom.Rectangle2D p2)
        {
            test.Debug.Api("public net.awt.TexturePaint(net.awt.image.BufferedImage,net.awt.geom.Rectangle2D)");
        }
    }
}
