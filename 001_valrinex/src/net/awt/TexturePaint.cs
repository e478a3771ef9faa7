/*
 * Texture paint that fills with its image repeated from the origin, through a GDI+ TextureBrush.
 * The rectangle is not used.
 */
namespace net.awt
{
    public class TexturePaint : Paint
    {
        public TexturePaint(net.awt.image.BufferedImage p1, net.awt.geom.Rectangle2D p2) : base(new System.Drawing.TextureBrush(p1.netBitmap))
        {
            test.Debug.Api("public net.awt.TexturePaint(net.awt.image.BufferedImage,net.awt.geom.Rectangle2D)");
        }

        private TexturePaint(System.Drawing.Brush brush) : base(brush)
        {
        }

        public override object Clone()
        {
            return new TexturePaint((System.Drawing.Brush) netBrush.Clone());
        }
    }
}
