/*
 * Gradient paint backed by a GDI+ linear gradient brush between two points. The cyclic flag is not
 * passed to the brush.
 */
using System.Drawing.Drawing2D;

namespace net.awt
{
    public class GradientPaint : Paint
    {
        public GradientPaint(float x1, float y1, Color color1, float x2, float y2, Color color2, bool cyclic) : 
            this(new LinearGradientBrush(new System.Drawing.PointF(x1, y1), new System.Drawing.PointF(x2, y2), color1.netColor, color2.netColor))
        {
        }

        public GradientPaint(float x1, float y1, Color color1, float x2, float y2, Color color2) : this(x1, y1, color1, x2, y2, color2, false)
        {
        }

        private GradientPaint(LinearGradientBrush brush) : base(brush)
        {
        }

        public override object Clone()
        {
            // The brush is cloned so each copy owns one, because every finalizer disposes its own
            // brush.
            return new GradientPaint((LinearGradientBrush) netBrush.Clone());
        }
        
        ~GradientPaint()
        {
            if (netBrush != null) netBrush.Dispose();
        }
    }
}
