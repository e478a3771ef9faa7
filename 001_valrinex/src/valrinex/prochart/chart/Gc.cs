/*
 * Holds the current drawing style (fill and line colors, line width and style, marker style and
 * size, fill style, image) and draws shapes with it in chart coordinates. In those coordinates y
 * grows upward and becomes a screen row by subtracting it from globals.maxY. A null color stands
 * for transparent and turns the matching draw into a no-op. When globals.java2Capable is set,
 * lines, polylines, gradient or texture fills and multi-line text go through a lazily created
 * GcHelper that shares this instance's settings; otherwise plain Graphics calls are used. Style
 * setters clear the helper's cached stroke, gradient or texture so these are rebuilt.
 */
using System;
using System.Runtime.CompilerServices;
using valrinex.prochart.studies;
using ILOG.J2CsMapping.Util;
using net.awt;
using net.awt.image;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Util.Logging;
using net.awt.geom;

namespace valrinex.prochart.chart
{
    /*
     * This is a general purpose graphics class used by many of the other
     * library components to set and get information used when drawing the
     * various elements in a chart.
     */
    [Serializable]
    public class Gc
    {
        public const int DEFAULT_FORMAT = 0;
        public const int COMMA_FORMAT = 1;
        public const int EURO_FORMAT = 2;
        /// <summary>
        /// Text placement codes for DrawSmartString: 0 puts text below the anchor, 1 to its left, 2
        /// above it and 3 to its right.
        /// </summary>
        public const int keepBELOW = 0;
        public const int keepLEFT = 1;
        public const int keepABOVE = 2;
        public const int keepRIGHT = 3;
        protected internal net.awt.Color fillColor;
        protected internal Image image;
        protected internal Globals globals;
        protected internal int lineStyle = LINE_SOLID;
        protected internal net.awt.Color lineColor;
        protected internal int lineWidth = 1;
        protected internal bool outlineFills = false;
        protected internal int markerSize = 4;
        protected internal int markerStyle = MK_NONE;
        /// <summary>
        /// fillStyle starts as LINE_SOLID, which has the same value -1 as FILL_SOLID, so the
        /// default fill is solid.
        /// </summary>
        protected internal int fillStyle = LINE_SOLID;
        /// <summary>
        /// Marker codes for markerStyle; MK_NONE still plots a single point.
        /// </summary>
        public const int MK_NONE = -1;
        public const int MK_SQUARE = 0;
        public const int MK_DIAMOND = 1;
        public const int MK_CIRCLE = 2;
        public const int MK_TRIANGLE = 3;
        public const int FILL_SOLID = -1;
        public const int FILL_GRADIENT = 0;
        public const int FILL_TEXTURE = 1;
        public const int LINE_SOLID = -1;
        public const int LINE_DASH = 0;
        public const int LINE_DOT = 1;
        public const int LINE_DOT_DASH = 2;
        /// <summary>
        /// Separator between lines in multi-line strings.
        /// </summary>
        public const String LINE_BREAK = "|";
        /// <summary>
        /// Transparent is represented by null; each draw compares its color to this reference and
        /// returns without drawing on a match.
        /// </summary>
        public static net.awt.Color TRANSPARENT = null;
        public static Font defaultFont = null;
        /// <summary>
        /// The type initializer builds the default font; a failure is logged and leaves defaultFont
        /// null instead of failing type initialization.
        /// </summary>
        static Gc()
        {
            TRANSPARENT = null;
            defaultFont = null;
            try
            {
                Init();
            }
            catch (Exception)
            {
                PChart.Info("can't initialize valrinex.prochart.chart.Gc");
            }
        }
        /// <summary>
        /// Created on first need and only used when globals.java2Capable is set; GetHelper is the
        /// guarded way to obtain it.
        /// </summary>
        internal GcHelper gcHelper = null;
        public Gc(Globals g)
        {
            // A missing Globals is replaced by a fresh one so maxY lookups have an instance; both
            // colors start black.
            if (g == null) g = new Globals();
            globals = g;
            fillColor = net.awt.Color.black;
            lineColor = net.awt.Color.black;
        }
        public void DrawArc(Graphics g, Point center, Point heightWidth,
            int startAngle, int endAngle)
        {
            if (lineColor == TRANSPARENT) return;
            if (this.lineColor == TRANSPARENT) return;
            // Converts the center to the top-left corner of the bounding box in screen space;
            // center (100,50), size (40,20) and maxY 300 give a box starting at (80,240).
            int x = center.x - heightWidth.x / 2;
            int y = globals.maxY - center.y - heightWidth.y / 2;
            g.SetColor(this.lineColor);
            g.DrawArc(x, y, heightWidth.x, heightWidth.y, startAngle, endAngle);
        }
        public void DrawImage(Graphics g, Point pt)
        {
            if (image != null)
            {
                // Centers the image on pt, flipping pt.y into screen space.
                g.DrawImage(image, pt.x - image.GetWidth((ImageObserver)null) / 2,
                    globals.maxY - pt.y - image.GetHeight((ImageObserver)null) / 2, null);
            }
        }
        public void DrawLine(Graphics g, int startx, int starty, int endx, int endy)
        {
            if (lineColor == TRANSPARENT) return;
            g.SetColor(lineColor);
            // The helper receives the chart-space points unchanged; the plain path flips each y
            // against maxY itself.
            if (globals.java2Capable)
            {
                if (gcHelper == null)
                {
                    gcHelper = new GcHelper(this);
                }
                gcHelper.DrawLine(g, new Point(startx, starty), new Point(endx, endy));
            }
            else g.DrawLine(startx, globals.maxY - starty, endx, globals.maxY - endy);
        }
        public void DrawLine(Graphics g, Point start, Point end)
        {
            if (lineColor == TRANSPARENT) return;
            g.SetColor(this.lineColor);
            if (globals.java2Capable)
            {
                if (gcHelper == null)
                {
                    gcHelper = new GcHelper(this);
                }
                gcHelper.DrawLine(g, start, end);
            }
            else g.DrawLine(start.x, globals.maxY - start.y, end.x,
                 globals.maxY - end.y);
        }
        protected internal static void DrawMarker(Graphics g, int x, int y, int type, int size)
        {
            // x and y are already screen coordinates here, because callers flip them. side is half
            // the size, so a size-4 square or circle spans x-2 to x+2.
            int side = size / 2;
            switch (type)
            {
                case MK_NONE:
                    g.DrawLine(x, y, x, y);
                    break;
                case MK_SQUARE:
                    g.FillRect(x - side, y - side, size, size);
                    break;
                case MK_DIAMOND:
                    int j = 4;
                    int[] i = new int[j];
                    int[] k = new int[j];
                    // Diamond corners are left, bottom, right and top of (x, y), each side pixels
                    // away.
                    i[0] = x - side; k[0] = y;
                    i[1] = x; k[1] = y + side;
                    i[2] = x + side; k[2] = y;
                    i[3] = x; k[3] = y - side;
                    g.FillPolygon(i, k, j);
                    break;
                case MK_CIRCLE:
                    g.FillOval(x - side, y - side, size, size);
                    break;
                case MK_TRIANGLE:
                    i = new int[3];
                    k = new int[3];
                    // Triangle with its apex at y - side, which is upward on screen, and its base
                    // at y + side.
                    i[0] = x - side; k[0] = y + side;
                    i[1] = x; k[1] = y - side;
                    i[2] = x + side; k[2] = y + side;
                    g.FillPolygon(i, k, 3);
                    break;
            }
        }
        public static net.awt.Color Darker(Globals g, net.awt.Color c)
        {
            // Transparent passes through unchanged; otherwise the helper's or the color's own
            // darkening is chosen by capability.
            if (c == Gc.TRANSPARENT) return c;
            else if (g.java2Capable) return GcHelper.Darker(c);
            else return c.Darker();
        }
        public void DrawPolygon(Graphics g, Point[] pts)
        {
            if (fillColor == TRANSPARENT) return;
            // Gradient and texture fills need the helper; solid fills, or any fill without
            // java2Capable, are drawn here.
            if (globals.java2Capable && (fillStyle == FILL_GRADIENT || fillStyle == FILL_TEXTURE))
            {
                if (gcHelper == null)
                {
                    gcHelper = new GcHelper(this);
                }
                gcHelper.DrawPolygon(g, pts);
            }
            else
            {
                g.SetColor(fillColor);
                int j;
                int[] screenx = new int[pts.Length];
                int[] screeny = new int[pts.Length];
                for (j = 0; j < pts.Length; j++)
                {
                    screenx[j] = pts[j].x;
                    screeny[j] = globals.maxY - pts[j].y;
                }
                g.FillPolygon(screenx, screeny, pts.Length);
                // The outline is the polyline plus the closing edge from the last point back to
                // the first. It is never drawn when fillColor is transparent, because the method
                // has already returned.
                if (outlineFills)
                {
                    this.DrawPolyline(g, pts);
                    this.DrawLine(g, pts[0], pts[pts.Length - 1]);
                }
            }
        }
        public void DrawPolyline(Graphics g, Point[] pts)
        {
            if (this.lineColor == Gc.TRANSPARENT) return;
            g.SetColor(this.lineColor);
            // A single point draws nothing; with no points the plain loop also draws nothing.
            if (pts.Length == 1)
            {
            }
            else if (globals.java2Capable)
            {
                if (gcHelper == null)
                {
                    gcHelper = new GcHelper(this);
                }
                gcHelper.DrawPolyline(g, pts);
            }
            else
                for (int i = 1; i < pts.Length; i++)
                {
                    g.DrawLine(pts[i - 1].x, globals.maxY - pts[i - 1].y, pts[i].x, globals.maxY - pts[i].y);
                }
        }
        public void DrawPolymarker(Graphics g, Point[] pts)
        {
            // Markers use the fill color, not the line color, and each point is flipped into
            // screen space before drawing.
            if (fillColor == TRANSPARENT) return;
            g.SetColor(fillColor);
            for (int i = 0; i < pts.Length; i++)
            {
                DrawMarker(g, pts[i].x, globals.maxY - pts[i].y, markerStyle,
                    markerSize);
            }
        }

        /* Call this method when full smart strings are required, use a multi row string. */
        public void DrawSmartString(Graphics g, int startx, int starty,
            int alignment, int angle, FontMetrics fm, String str)
        {
            // The helper path is tried first; if it throws, the manual layout below is used
            // instead.
            if (globals.java2Capable)
            {
                try
                {
                    GcHelper.DrawSmartString(g, startx, starty, alignment, angle, fm, str, globals);
                    return;
                }
                catch (Exception)
                {
                }
            }
            // cummulativeWidth holds the vertical offset of the current line from starty; each
            // line moves it by the step ascent + ascent/5 + 1, which is 13 for an ascent of 10.
            int cummulativeWidth = 0;
            if (str == null) return;
            StringTokenizer st = new StringTokenizer(str, LINE_BREAK);
            int lineCount = st.CountTokens();

            String currentString;

            int cumulativeHeight;
            cumulativeHeight = fm.GetMaxAscent();
            // Nothing is drawn for a transparent current color or an empty string.
            if (g.GetColor() == TRANSPARENT) return;
            if (str == null || str.Length == 0) return;
            // angle is forced to 0, so only the horizontal layouts below ever run.
            angle = 0;
            switch (alignment)
            {
                case 0:
                    // Below: each line is centered on startx, the first baseline sits one ascent
                    // under starty, and each later line is one step lower.
                    if (angle == 0)
                    {
                        while (st.HasMoreElements())
                        {
                            currentString = st.NextToken();
                            this.DrawString(g, startx - fm.StringWidth(
                                currentString) / 2, starty - cumulativeHeight +
                                cummulativeWidth,
                                currentString);
                            cummulativeWidth -= cumulativeHeight + cumulativeHeight / 5 + 1;
                        }
                    }
                    else
                    {
                    }
                    break;
                case 2:
                    if (angle == 0)
                    {
                        // Above: the first line starts (lineCount - 1) steps up so the last
                        // baseline lands on starty; with 3 lines and ascent 10 the baselines are
                        // starty+26, +13 and +0.
                        cummulativeWidth = (cumulativeHeight + (cumulativeHeight / 5 + 1))
                            * (lineCount - 1);
                        while (st.HasMoreElements())
                        {
                            currentString = st.NextToken();
                            this.DrawString(g, startx - fm.StringWidth(currentString)
                                / 2, starty + cummulativeWidth, currentString);
                            cummulativeWidth -= cumulativeHeight +
                                cumulativeHeight / 5 + 1;
                        }
                    }
                    else
                    {
                    }
                    break;
                case 3:
                    if (angle == 0)
                    {
                        // Right: lines start at startx and the block is centered vertically; one
                        // line with ascent 10 gets offset (0 - 10)/2 = -5, so its glyphs span
                        // starty-5 to starty+5.
                        cummulativeWidth = ((cumulativeHeight + (cumulativeHeight / 5 + 1))
                            * (lineCount - 1) - cumulativeHeight) / 2;
                        while (st.HasMoreElements())
                        {
                            currentString = st.NextToken();
                            this.DrawString(g, startx, starty + cummulativeWidth,
                                currentString);
                            cummulativeWidth -= cumulativeHeight + cumulativeHeight / 5 + 1;
                        }
                    }
                    else
                    {
                    }
                    break;
                case 1:
                    if (angle == 0)
                    {
                        // Left: same vertical centering as the right case, but each line ends at
                        // startx.
                        cummulativeWidth = ((cumulativeHeight + (cumulativeHeight / 5 + 1))
                            * (lineCount - 1) - cumulativeHeight) / 2;
                        while (st.HasMoreElements())
                        {
                            currentString = st.NextToken();
                            this.DrawString(g, startx - fm.StringWidth(currentString),
                                starty + cummulativeWidth, currentString);
                            cummulativeWidth -= cumulativeHeight + cumulativeHeight / 5 + 1;
                        }
                    }
                    else
                    {
                    }
                    break;
            }
        }
        public void DrawString(Graphics g, int startx, int starty, String str)
        {
            // The current Graphics color, not lineColor, decides whether text is drawn; a null
            // reference from the draw call is swallowed.
            if (g.GetColor() == TRANSPARENT)
            {
            }
            else
            {
                try
                {
                    g.DrawString(str, startx, globals.maxY - starty);
                }
                catch (NullReferenceException)
                {
                }
            }
        }
        public void FillArc(Graphics g, Point center, Point heightWidth,
            int startAngle, int endAngle, bool lastSlice)
        {
            if (fillColor == Gc.TRANSPARENT) return;
            double x, y;
            float[] arcx = null;
            float[] arcy = null;

            /* This section decides how many points are required to fill the 
             * slice.
             */
            double step = 1 * Math.PI / 180;
            // endAngle is the sweep in degrees measured from startAngle, not an absolute end; a
            // zero sweep draws nothing.
            if (endAngle == 0) return;
            double start = (double)startAngle / 180 * Math.PI;
            double angle = (double)endAngle / 180 * Math.PI;
            // size is the whole number of degrees in the sweep; the arc is sampled once per
            // degree.
            int size = (int)((angle / step));
            double tmp;
            int i;
            // Sweeps under two degrees, including negative ones, become a triangle of the two edge
            // points and the center.
            if (size < 2)
            {
                arcx = new float[3];
                arcy = new float[3];
                arcx[2] = center.x;
                arcy[2] = center.y;
                arcx[0] = (float)(center.x + Math.Cos(start) * (heightWidth.x / 2));
                arcy[0] = (float)(center.y + Math.Sin(start) * (heightWidth.y / 2));
                arcx[1] = (float)(center.x + Math.Cos(start + angle) * (heightWidth.x / 2));
                arcy[1] = (float)(center.y + Math.Sin(start + angle) * (heightWidth.y / 2));
            }
            else
            {
                // size arc points are followed by the center in the last slot, and the final arc
                // point is forced to exactly start + sweep; start 0 with sweep 90 samples 0 to 88
                // degrees, puts point 89 at 90 degrees and the center at index 90.
                arcx = new float[size + 1];
                arcy = new float[arcx.Length];
                arcx[size] = center.x;
                arcy[size] = center.y;
                tmp = start;
                for (i = 0; i < size; i++)
                {
                    if (i == size - 1)
                    {
                        tmp = start + angle;
                    }
                    x = center.x + Math.Cos(tmp) * (heightWidth.x / 2);
                    y = center.y + Math.Sin(tmp) * (heightWidth.y / 2);
                    arcx[i] = (float)x;
                    arcy[i] = (float)y;
                    tmp += step;
                }
            }
            // Outlining is switched off during the fill so the polygon itself is not outlined; the
            // outline is drawn below from the arc and its radii, and the flag is restored at the
            // end.
            bool tmpOutline = outlineFills;
            outlineFills = false;
            if (globals.java2Capable)
            {
                this.GetHelper().DrawPolygon(g, arcx, arcy);
            }
            else
            {
                Point[] pts = new Point[arcx.Length];
                for (int j = 0; j < arcx.Length; j++)
                {
                    pts[j] = new Point((int)Math.Round(arcx[j], 
                        MidpointRounding.AwayFromZero), 
                        (int)Math.Round(arcy[j], MidpointRounding.AwayFromZero));
                }
                DrawPolygon(g, pts);
            }
            // The outline is the arc plus the radius to the first arc point; the radius to the
            // last arc point (index length - 2, just before the center) is added only when
            // lastSlice is true.
            if (tmpOutline)
            {
                // Fresh points are used so the one-pixel x shift below acts on these instances
                // only.
                center = new Point(center.x, center.y);
                heightWidth = new Point(heightWidth.x, heightWidth.y);
                DrawArc(g, center, heightWidth, startAngle, endAngle);
                center.x += 1;
                if (globals.java2Capable)
                {
                    // gcHelper is set here because GetHelper ran in the fill step of this same
                    // branch.
                    gcHelper.DrawLine2D(g, center.x, center.y, arcx[0], arcy[0]);
                    if (lastSlice) gcHelper.DrawLine2D(g, center.x, center.y,
                           arcx[arcx.Length - 2], arcy[arcy.Length - 2]);
                }
                else
                {
                    DrawLine(g, center, new Point((int)Math.Round(arcx[0],
                        MidpointRounding.AwayFromZero),
                        (int)Math.Round(arcy[0], MidpointRounding.AwayFromZero)));
                    if (lastSlice) DrawLine(g, center,
                         new Point((int)Math.Round(arcx[arcx.Length - 2],
                            MidpointRounding.AwayFromZero), (int)Math.Round(arcy[arcy.Length -
                            2], MidpointRounding.AwayFromZero)));
                }
            }
            outlineFills = tmpOutline;
        }
        public void FillRect(Graphics g, Point ll, Point ur)
        {
            int x, x1;
            // The x edges are ordered so the width is never negative, whichever corner lies to the
            // left.
            if (ll.x > ur.x)
            {
                x = ur.x;
                x1 = ll.x;
            }
            else
            {
                x = ll.x;
                x1 = ur.x;
            }
            if (fillColor != TRANSPARENT)
            {
                // Gradient fills go to the helper and return at once, so no outline is drawn for
                // them.
                if (fillStyle == FILL_GRADIENT)
                {
                    if (gcHelper == null)
                    {
                        gcHelper = new GcHelper(this);
                    }
                    gcHelper.FillRectGradient((Graphics2D)g, ll, ur);
                    return;
                }
                g.SetColor(fillColor);
                // The higher y becomes the top row: ll (10,20) and ur (40,50) with maxY 300 fill
                // from (10,250), 30 wide and 30 high.
                if (ur.y > ll.y) g.FillRect(x, globals.maxY - ur.y, x1 - x, 
                    ur.y - ll.y);
                else g.FillRect(x, globals.maxY - ll.y, x1 - x, ll.y - ur.y);
            }
            // The outline is drawn even when the fill color is transparent, as long as lineColor
            // is set.
            if (outlineFills)
            {
                if (lineColor == Gc.TRANSPARENT) return;
                g.SetColor(lineColor);
                if (ur.y > ll.y) g.DrawRect(x, globals.GetMaxY() - ur.y,
                    x1 - x, ur.y - ll.y);
                else g.DrawRect(x, globals.GetMaxY() - ll.y,
                     x1 - x, ll.y - ur.y);
            }
        }
        public net.awt.Color GetFillColor()
        {
            return this.fillColor;
        }
        public Image GetImage()
        {
            return image;
        }
        public net.awt.Color GetLineColor()
        {
            return lineColor;
        }
        public int GetLineStyle()
        {
            return lineStyle;
        }
        public int GetLineWidth()
        {
            return lineWidth;
        }
        public int GetMarkerSize()
        {
            return markerSize;
        }
        public int GetMarkerStyle()
        {
            return markerStyle;
        }
        public bool GetOutlineFills()
        {
            return outlineFills;
        }
        protected internal static int GetStringWidth(FontMetrics fm, String str)
        {
            // Result is the width of the widest line between separators.
            int width = 0;
            int total;
            String currentLine;
            StringTokenizer st = new StringTokenizer(str, LINE_BREAK);
            while (st.HasMoreTokens())
            {
                currentLine = st.NextToken();
                total = fm.StringWidth(currentLine);
                if (total > width) width = total;
            }
            return width;
        }
        protected internal static int GetStringHeight(FontMetrics fm, String str)
        {
            // Height of all lines plus the gaps DrawSmartString leaves between them: with ascent
            // 10 and three lines, 30 + 3 x 2 = 36.
            int total = 0;
            int height = fm.GetMaxAscent();
            StringTokenizer st = new StringTokenizer(str, LINE_BREAK);
            int count = st.CountTokens();
            total = height * count +
                 (height / 5 + 1) * (count - 1);
            return total;
        }
        [MethodImpl(MethodImplOptions.Synchronized)]
        private static void Init()
        {
            defaultFont = new Font(System.Drawing.FontFamily.GenericSansSerif.Name, 0, 12);
        }
        public void SetFillColor(net.awt.Color c)
        {
            this.fillColor = c;
            // Clears the helper's cached gradient and texture so they are rebuilt with the new
            // color.
            if (gcHelper != null)
            {
                gcHelper.gradient = null;
                gcHelper.texture = null;
            }
        }
        public void SetImage(Image i)
        {
            this.image = i;
        }
        public void SetLineColor(net.awt.Color c)
        {
            lineColor = c;
        }
        public void SetLineStyle(int i)
        {
            lineStyle = i;
            // Style and width changes drop the helper's cached stroke.
            if (gcHelper != null)
            {
                gcHelper.stroke = null;
            }
        }
        public void SetLineWidth(int i)
        {
            lineWidth = i;
            if (gcHelper != null)
            {
                gcHelper.stroke = null;
            }
        }
        public void SetMarkerSize(int i)
        {
            markerSize = i;
        }
        public void SetMarkerStyle(int i)
        {
            markerStyle = i;
        }
        public void SetOutlineFills(bool outline)
        {
            outlineFills = outline;
        }
        public void SetGradient(int grad)
        {
            // Gradients need java2Capable, otherwise the call is ignored; exceptions while
            // obtaining the helper are swallowed, leaving the settings as far as they got.
            if (!globals.java2Capable) return;
            try
            {
                fillStyle = FILL_GRADIENT;
                GetHelper().gradientType = grad;
                gcHelper.gradient = null;
            }
            catch (Exception)
            {
            }
        }
        public int GetGradient()
        {
            // -1 signals no gradient support or a helper failure.
            if (!globals.java2Capable) return -1;
            try
            {
                return GetHelper().gradientType;
            }
            catch (Exception)
            {
                return -1;
            }
        }
        public GcHelper GetHelper()
        {
            try
            {
                // Returns null when no helper exists and java2Capable is off; a creation failure
                // is swallowed and also leaves null.
                if (gcHelper == null)
                {
                    if (!globals.java2Capable) return null;
                    gcHelper = new GcHelper(this);
                }
            }
            catch (Exception)
            {
            }
            return gcHelper;
        }
        public void SetSecondaryFillColor(net.awt.Color c)
        {
            // Ignored without java2Capable; GetSecondaryFillColor then reports the primary fill
            // color.
            if (globals.java2Capable)
            {
                GetHelper().secondaryFillColor = c;
                gcHelper.gradient = null;
                gcHelper.texture = null;
            }
        }
        public net.awt.Color GetSecondaryFillColor()
        {
            if (!globals.java2Capable)
            {
                return this.fillColor;
            }
            else return GetHelper().secondaryFillColor;
        }
        public void SetTexture(int texture)
        {
            if (!globals.java2Capable) return;
            try
            {
                // fillStyle changes to texture only after the helper has taken the type.
                GetHelper().textureType = texture;
                gcHelper.texture = null;
                fillStyle = FILL_TEXTURE;
            }
            catch (Exception)
            {
            }
        }
        public int GetTexture()
        {
            // Without java2Capable the FILL_TEXTURE constant is returned instead of a texture
            // type.
            if (!globals.java2Capable) return FILL_TEXTURE;
            return GetHelper().textureType;
        }
        public void SetFillStyle(int style)
        {
            // Sets the style directly without clearing any helper caches.
            fillStyle = style;
        }
        public int GetFillStyle()
        {
            return fillStyle;
        }
        public void SetGlobals(Globals g)
        {
            this.globals = g;
        }
        public Globals GetGlobals()
        {
            return this.globals;
        }
    }
}
