/*
 * Wraps a GDI+ Graphics behind integer drawing calls, and keeps its own stroke, paint, color,
 * font, clip region and xor color. Each drawing call reads netGraphics, which reapplies the stored
 * clip. It then reads netPen or netBrush, which push the current color into the stroke's pen or a
 * solid paint's brush just before use. Exceptions raised inside the try blocks are passed to
 * GraphicsError and written to the console instead of reaching callers.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

using net.awt.image;

namespace net.awt
{
    public abstract class Graphics
    {
        /// <summary>
        /// Coordinate value that makes DrawLine and DrawPolyline draw nothing.
        /// </summary>
        private const int BAD_COORD = -2147482958;

        private System.Drawing.Graphics wrappedGraphics;

        internal BasicStroke stroke;
        internal Paint paint;
        internal Color color;
        internal Font font;
        /// <summary>
        /// The clip is kept here so it can be reapplied on every access. Null means no clip.
        /// </summary>
        internal System.Drawing.Region netClip;
        internal Color xorColor;
        internal System.Windows.Forms.Control netControl;

        internal System.Drawing.Graphics netGraphics
        {
            get
            {
                // While printing, or after disposal, the wrapped graphics is returned as it is and
                // its clip is left alone.
                if (!printing) {
                    try {
                        if (!disposed) {
                            // The clip is reset and reapplied on every read, so a clip set
                            // directly on the wrapped graphics is replaced by netClip.
                            wrappedGraphics.ResetClip();
                            if (netClip != null) wrappedGraphics.Clip = netClip;
                        }
                    }
                    catch (Exception e) {
                        GraphicsError(e);
                    }
                }
                return wrappedGraphics;
            }
            set
            {
                wrappedGraphics = value;
            }
        }

        internal Pen netPen
        {
            get {
                // xorColor takes precedence over color. If both are null, the pen keeps the color
                // it last had.
                if (xorColor != null) {
                    stroke.netPen.Color = xorColor.netColor;
                    netGraphics.CompositingMode = CompositingMode.SourceOver;
                }
                else if (color != null) stroke.netPen.Color = color.netColor;

                return stroke.netPen;
            }
        }

        internal Brush netBrush
        {
            get {
                // Only a solid paint is recolored. Any other paint keeps its own brush and ignores
                // the current color.
                if (paint is SolidPaint && color != null) ((SolidBrush) paint.netBrush).Color = color.netColor;
                return paint.netBrush; 
            }
        }

        protected bool disposable = false;
        protected bool disposed = false;
        internal bool printing = false;

        public Graphics(System.Drawing.Graphics netGraphics)
        {
            this.netGraphics = netGraphics;

            stroke = new BasicStroke();
            paint = new SolidPaint();
            // A null color leaves the pen and brush at their initial colors. Text calls have no
            // font until SetFont is called.
            color = null;
            font = null;
            netClip = null;
            xorColor = null;
        }

        public Graphics Create()
        {
            // Copies this context through Graphics2D's constructor, and throws
            // InvalidCastException if this object is not a Graphics2D.
            return new Graphics2D((Graphics2D) this);
        }

        public Color GetColor()
        {
            return color;
        }

        public void SetColor(Color color)
        {
            this.color = color;
            // Setting a color drops any non-solid paint, such as a gradient, and puts a fresh
            // solid paint in its place.
            if (!(paint is SolidPaint)) paint = new SolidPaint();
        }

        public void SetFont(Font font)
        {
            this.font = font;
        }

        public FontMetrics GetFontMetrics()
        {
            return new FontMetrics(this);
        }

        public void SetClip(Polygon polygon)
        {
            // The previous region is disposed before it is replaced. A null polygon removes
            // clipping.
            if (netClip != null) netClip.Dispose();
            if (polygon == null) netClip = null;
            else netClip = new Region(polygon.netPath);
        }

        public void ClipRect(int x, int y, int width, int height)
        {
            Region region = new Region(new System.Drawing.Rectangle(x, y, width, height));
            if (netClip != null) {
                // ClipRect can only narrow the clip. With a clip of (0,0)-(100,100), ClipRect(50,
                // 50, 100, 100) leaves (50,50)-(100,100). With no clip, the rectangle alone
                // becomes the clip.
                region.Intersect(netClip);
                netClip.Dispose();
            }
            netClip = region;
        }

        public void Translate(int dx, int dy)
        {
            try {
                // Translations add up on the wrapped transform, and the clip reset in netGraphics
                // does not undo them.
                netGraphics.TranslateTransform(dx, dy);
            }
            catch (Exception e) {
                GraphicsError(e);
            }
        }

        public void DrawString(string str, int x, int y)
        {
            FontMetrics fm = GetFontMetrics();
            try {
                // y is the text baseline, while GDI+ places the top of the text at the point
                // given, so the ascent is subtracted. With no font set, the null access is caught
                // and logged, and nothing is drawn.
                netGraphics.DrawString(str, font.netFont, netBrush, x, y - fm.GetAscent());
            }
            catch (Exception e) {
                GraphicsError(e);
            }
        }

        public bool DrawImage(Image img, int x, int y, net.awt.image.ImageObserver observer)
        {
            try
            {
                // A non-BufferedImage argument fails the cast inside the try and is logged. The
                // method returns true in every case.
                netGraphics.DrawImage(((BufferedImage) img).netBitmap, new System.Drawing.Point(x, y));
            }
            catch (Exception e)
            {
                GraphicsError(e);
            }
            return true;
        }

        public bool DrawImage(Image img, int x, int y, int width, int height, net.awt.image.ImageObserver observer)
        {
            try
            {
                netGraphics.DrawImage(((BufferedImage) img).netBitmap, new System.Drawing.Rectangle(x, y, width, height));
            }
            catch (Exception e)
            {
                GraphicsError(e);
            }
 
            return true;
        }

        public void DrawRect(int x, int y, int width, int height)
        {
            try {
                netGraphics.DrawRectangle(netPen, x, y, width, height);
            }
            catch (Exception e) {
                GraphicsError(e);
            }
        }
    
        /**
         * Draws a line, using the current color, between the points 
         * (x1, y1) and (x2, y2) in this graphics context's coordinate 
         * system.
         */
        public void DrawLine(int x1, int y1, int x2, int y2)
        {
            // If any endpoint equals BAD_COORD, the line is skipped silently.
            if (x1 == BAD_COORD || y1 == BAD_COORD) return;
            if (x2 == BAD_COORD || y2 == BAD_COORD) return;
            try {
                netGraphics.DrawLine(netPen, x1, y1, x2, y2);
            }
            catch (Exception e) {
                GraphicsError(e);
            }
        }

        public void DrawArc(int x, int y, int width, int height, int startAngle, int arcAngle)
        {
            // GDI+ sweeps positive angles clockwise, with y pointing down. Negating the angles
            // makes start 0, arc 90 draw the upper-right quarter instead of the lower-right one.
            startAngle = - startAngle;
            arcAngle = - arcAngle;

            // A zero or negative width or height draws nothing and never reaches GDI+.
            if (width > 0 && height > 0) {
                try {
                    netGraphics.DrawArc(netPen, x, y, width, height, startAngle, arcAngle);
                }
                catch (Exception e) {
                    GraphicsError(e);
                }
            }
        }

        public void DrawOval(int x, int y, int width, int height)
        {
            try {
                netGraphics.DrawEllipse(netPen, x, y, width, height);
            }
            catch (Exception e) {
                GraphicsError(e);
            }
        }

        public void DrawPolygon(int[] x, int[] y, int n)
        {
            // Only the first n entries of x and y are used. If n is larger than either array,
            // IndexOutOfRangeException is thrown outside the try.
            System.Drawing.Point[] points = new System.Drawing.Point[n];

            for (int i = 0; i < n; i++) {
                points[i].X = x[i];
                points[i].Y = y[i];
            }

            try {
                netGraphics.DrawPolygon(netPen, points);
            }
            catch (Exception e) {
                GraphicsError(e);
            }
        }

        public void DrawPolyline(int[] x, int[] y, int n)
        {
            System.Drawing.Point[] points = new System.Drawing.Point[n];
            for (int i = 0; i < n; i++) {
                // A single BAD_COORD point cancels the whole polyline, not just the segments that
                // touch it.
                if (x[i] == BAD_COORD || y[i] == BAD_COORD) return;
                points[i].X = x[i];
                points[i].Y = y[i];
            }

            try {
                netGraphics.DrawLines(netPen, points);
            }
            catch (Exception e) {
                GraphicsError(e);
            }
        }

        public void FillRect(int x, int y, int width, int height)
        {
            try {
                netGraphics.FillRectangle(netBrush, x, y, width, height);
            }
            catch (Exception e) {
                GraphicsError(e);
            }
        }

        public void Fill3DRect(int x, int y, int width, int height, bool raised)
        {
            // A color must be set first, since a null color makes Brighter throw. For a raised 10
            // by 10 rectangle at (0,0): the interior (1,1) 8 by 8 is filled in the color, the left
            // edge x=0 and top edge y=0 are bright, and the bottom edge y=9 and right edge x=9 are
            // dark. When not raised, the edge colors swap and the interior is filled dark.
            Color oldColor = GetColor();
            Color brightColor = oldColor.Brighter();
            Color darkColor = oldColor.Darker();

            if (!raised) SetColor(darkColor);
            FillRect(x + 1, y + 1, width - 2, height - 2);

            SetColor((raised) ? brightColor : darkColor);
            DrawLine(x, y, x, y + height - 1);
            DrawLine(x + 1, y, x + width - 2, y);

            SetColor((raised) ? darkColor : brightColor);
            DrawLine(x + 1, y + height - 1, x + width - 1, y + height - 1);
            DrawLine(x + width - 1, y, x + width - 1, y + height - 2);

            // Only the color is restored. Because SetColor was used, a non-solid paint that was
            // active before the call has been replaced.
            SetColor(oldColor);
        }

        public void FillArc(int x, int y, int width, int height, int startAngle, int arcAngle)
        {
            startAngle = -startAngle;
            arcAngle = -arcAngle;

            if (width > 0 && height > 0) {
                try {
                    netGraphics.FillPie(netBrush, x, y, width, height, startAngle, arcAngle);
                }
                catch (Exception e) {
                    GraphicsError(e);
                }
            }
        }

        public void FillOval(int x, int y, int width, int height)
        {
            try {
                netGraphics.FillEllipse(netBrush, x, y, width, height);
            }
            catch (Exception e) {
                GraphicsError(e);
            }
        }

        public void FillPolygon(int[] x, int[] y, int n)
        {
            System.Drawing.Point[] points = new System.Drawing.Point[n];

            for (int i = 0; i < n; i++) {
                points[i].X = x[i];
                points[i].Y = y[i];
            }

            try {
                netGraphics.FillPolygon(netBrush, points);
            }
            catch (Exception e) {
                GraphicsError(e);
            }
        }

        public void SetXORMode(Color xorColor)
        {
            // Only the pen reads xorColor, so fills and text still use color. Passing null turns
            // it off.
            this.xorColor = xorColor;
        }

        public void Dispose()
        {
            // Does nothing unless disposable is set. Once disposal succeeds, disposed stops
            // netGraphics from touching the clip of the released object.
            if (disposable && !disposed) {
                try {
                    netGraphics.Dispose();
                    disposed = true;
                    disposable = false;
                }
                catch (Exception e) {
                    GraphicsError(e);
                }
            }
        }
        
        private void GraphicsError(Exception e)
        {
            // Writes the exception type and stack trace to the console, and the error goes no
            // further.
            Console.WriteLine("Graphics Error: " + e.GetType().Name);
            Console.WriteLine(e.StackTrace);
        }

        ~Graphics()
        {
            // Releases the GDI+ clip region. The wrapped graphics is not disposed here.
            if (netClip != null) netClip.Dispose();
        }
    }
}
