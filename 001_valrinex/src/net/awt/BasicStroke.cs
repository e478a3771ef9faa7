/*
 * Java-style stroke over a GDI+ Pen kept in netPen: width, butt or square end caps, mitred joins and an optional dash
 * pattern. Java gives dash lengths in pixels while GDI+ counts them in pen widths, so the pattern
 * is divided by the width when it is set.
 */
using System;
using System.Drawing.Drawing2D;

namespace net.awt
{
    public class BasicStroke : Stroke
    {
        public const int CAP_BUTT = 0;
        public const int CAP_SQUARE = 2;
        public const int JOIN_MITER = 0;

        internal System.Drawing.Pen netPen;

        public BasicStroke() : this(1.0f)
        {
        }

        public BasicStroke(float width) : this(width, CAP_SQUARE, JOIN_MITER)
        {
        }

        public BasicStroke(float width, int cap, int join) : this(width, cap, join, 10.0f, null, 0.0f)
        {
        }

        /// <summary>A negative width, or a dash array of zeros, throws ArgumentException as in Java.</summary>
        public BasicStroke(float width, int cap, int join, float miterlimit, float[] dash, float dashPhase)
        {
            if (width < 0)
                throw new ArgumentException("negative width");
            netPen = new System.Drawing.Pen(System.Drawing.Color.Black, width);
            LineCap lineCap = cap == CAP_SQUARE ? LineCap.Square : LineCap.Flat;
            netPen.StartCap = lineCap;
            netPen.EndCap = lineCap;
            netPen.LineJoin = LineJoin.Miter;
            netPen.MiterLimit = Math.Max(1.0f, miterlimit);
            if (dash != null && dash.Length > 0)
            {
                float unit = Math.Max(width, 1.0f);
                float[] pattern = new float[dash.Length];
                bool allZero = true;
                for (int i = 0; i < dash.Length; i++)
                {
                    if (dash[i] < 0)
                        throw new ArgumentException("negative dash length");
                    if (dash[i] > 0)
                        allZero = false;
                    // GDI+ rejects zero-length entries, so they become the shortest it takes.
                    pattern[i] = Math.Max(dash[i] / unit, 0.01f);
                }
                if (allZero)
                    throw new ArgumentException("dash lengths all zero");
                netPen.DashPattern = pattern;
                netPen.DashOffset = dashPhase / unit;
            }
        }
    }
}
