/*
 * The concrete Graphics: adds Java 2D's stroke, paint, rendering hint and shape drawing to the
 * integer calls of Graphics. A graphics made for a control owns the GDI+ graphics it creates and
 * releases it on Dispose; one made from a paint event, a print page or an image does not.
 */
using System;
using System.Drawing.Drawing2D;
using net.awt.geom;

namespace net.awt
{
    public class Graphics2D : Graphics
    {
        public Graphics2D(System.Drawing.Graphics netGraphics) : base(netGraphics)
        {
        }

        /// <summary>For a print page or an image; printing leaves the page's clip alone.</summary>
        public Graphics2D(System.Drawing.Graphics netGraphics, bool printing) : base(netGraphics)
        {
            this.printing = printing;
        }

        public Graphics2D(System.Windows.Forms.Control control) : base(control.CreateGraphics())
        {
            netControl = control;
            disposable = true;
        }

        /// <summary>
        /// A second context on the same GDI+ graphics, starting with a copy of the other's stroke,
        /// paint, color, font and clip; it does not release the GDI+ graphics on Dispose.
        /// </summary>
        public Graphics2D(Graphics2D other) : base(other.netGraphics)
        {
            stroke = other.stroke;
            paint = other.paint;
            color = other.color;
            font = other.font;
            netClip = other.netClip == null ? null : other.netClip.Clone();
            xorColor = other.xorColor;
            netControl = other.netControl;
            printing = other.printing;
        }

        public Stroke GetStroke()
        {
            return stroke;
        }

        public void SetStroke(Stroke s)
        {
            stroke = (BasicStroke)s;
        }

        /// <summary>A gradient or texture paint is used by the fill calls until SetColor is called.</summary>
        public void SetPaint(Paint p)
        {
            paint = p;
        }

        /// <summary>Antialiasing is the only hint; it turns on GDI+ smoothing.</summary>
        public void SetRenderingHint(RenderingHints.Key key, object value)
        {
            if (key == RenderingHints.KEY_ANTIALIASING && value == RenderingHints.VALUE_ANTIALIAS_ON)
                netGraphics.SmoothingMode = SmoothingMode.AntiAlias;
        }

        public void Draw(Shape s)
        {
            try {
                if (s is Line2D.Float) {
                    Line2D.Float l = (Line2D.Float)s;
                    netGraphics.DrawLine(netPen, l.x1, l.y1, l.x2, l.y2);
                }
                else if (s is Arc2D.Double) {
                    using (GraphicsPath path = ArcPath((Arc2D.Double)s))
                        netGraphics.DrawPath(netPen, path);
                }
                else if (s is GeneralPath)
                    netGraphics.DrawPath(netPen, ((GeneralPath)s).netPath);
                else if (s is Polygon)
                    netGraphics.DrawPath(netPen, ((Polygon)s).netPath);
                else if (s is Rectangle)
                    netGraphics.DrawRectangle(netPen, ((Rectangle)s).netRectangle);
            }
            catch (Exception e) {
                Console.WriteLine("Graphics Error: " + e.GetType().Name);
            }
        }

        /// <summary>Open paths are filled as if closed, as in Java.</summary>
        public void Fill(Shape s)
        {
            try {
                if (s is Arc2D.Double) {
                    using (GraphicsPath path = ArcPath((Arc2D.Double)s))
                        netGraphics.FillPath(netBrush, path);
                }
                else if (s is GeneralPath)
                    netGraphics.FillPath(netBrush, ((GeneralPath)s).netPath);
                else if (s is Polygon)
                    netGraphics.FillPath(netBrush, ((Polygon)s).netPath);
                else if (s is Rectangle)
                    netGraphics.FillRectangle(netBrush, ((Rectangle)s).netRectangle);
            }
            catch (Exception e) {
                Console.WriteLine("Graphics Error: " + e.GetType().Name);
            }
        }

        /// <summary>
        /// Java angles turn counter-clockwise with y up, GDI+ angles clockwise with y down, so
        /// both are negated. CHORD closes the arc with a straight line and PIE through the center.
        /// </summary>
        private static GraphicsPath ArcPath(Arc2D.Double a)
        {
            GraphicsPath path = new GraphicsPath();
            if (a.width <= 0 || a.height <= 0)
                return path;
            path.AddArc((float)a.x, (float)a.y, (float)a.width, (float)a.height, (float)-a.start, (float)-a.extent);
            if (a.type == Arc2D.PIE)
                path.AddLine(path.GetLastPoint(), new System.Drawing.PointF((float)(a.x + a.width / 2), (float)(a.y + a.height / 2)));
            if (a.type != Arc2D.OPEN)
                path.CloseFigure();
            return path;
        }
    }
}
