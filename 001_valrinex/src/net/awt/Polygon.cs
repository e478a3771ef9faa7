/*
 * Closed integer polygon. Its points are kept in Java's public arrays and mirrored in a GDI+ path,
 * netPath, which Graphics uses to clip, draw and fill, and which Contains tests against.
 */
using System;

namespace net.awt
{
    [Serializable]
    public class Polygon : Shape
    {
        /// <summary>
        /// Only the first npoints entries of the arrays are points; the arrays may be longer,
        /// holding spare room for AddPoint.
        /// </summary>
        public int npoints;
        public int[] xpoints;
        public int[] ypoints;

        /// <summary>
        /// Cache behind netPath; it is not serialized, so after deserialization it is null and is
        /// rebuilt from the arrays on first use.
        /// </summary>
        [NonSerialized]
        private System.Drawing.Drawing2D.GraphicsPath path;

        public Polygon()
        {
            xpoints = new int[4];
            ypoints = new int[4];
        }

        public Polygon(int[] xpoints, int[] ypoints, int npoints)
        {
            this.npoints = npoints;
            this.xpoints = new int[npoints];
            this.ypoints = new int[npoints];
            // Only npoints entries are copied into new arrays, so later changes to the caller's
            // arrays are not seen; Array.Copy throws if either array is shorter than npoints.
            Array.Copy(xpoints, this.xpoints, npoints);
            Array.Copy(ypoints, this.ypoints, npoints);
        }

        public void AddPoint(int x, int y)
        {
            if (npoints >= xpoints.Length)
            {
                // Growth example: full arrays of length 4 grow to 9; the + 1 lets arrays of length
                // 0 grow too.
                Array.Resize(ref xpoints, npoints * 2 + 1);
                Array.Resize(ref ypoints, npoints * 2 + 1);
            }
            xpoints[npoints] = x;
            ypoints[npoints] = y;
            npoints++;
            // Clears the cached path so netPath rebuilds with the new point; only this method
            // clears it.
            path = null;
        }

        internal System.Drawing.Drawing2D.GraphicsPath netPath
        {
            get
            {
                if (path == null)
                {
                    path = new System.Drawing.Drawing2D.GraphicsPath();
                    // With fewer than two points the path is left empty.
                    if (npoints > 1)
                    {
                        System.Drawing.Point[] points = new System.Drawing.Point[npoints];
                        for (int i = 0; i < npoints; i++)
                            points[i] = new System.Drawing.Point(xpoints[i], ypoints[i]);
                        path.AddPolygon(points);
                    }
                }
                return path;
            }
        }

        /// <summary>Uses the even-odd rule, as Java does.</summary>
        public bool Contains(int x, int y)
        {
            // At least three points are needed to enclose any area.
            return npoints > 2 && netPath.IsVisible(x, y);
        }

        public bool Contains(Point p)
        {
            return Contains(p.x, p.y);
        }

        public Rectangle GetBounds()
        {
            if (npoints == 0)
                return new Rectangle(0, 0, 0, 0);
            int minX = int.MaxValue, minY = int.MaxValue, maxX = int.MinValue, maxY = int.MinValue;
            for (int i = 0; i < npoints; i++)
            {
                minX = Math.Min(minX, xpoints[i]);
                maxX = Math.Max(maxX, xpoints[i]);
                minY = Math.Min(minY, ypoints[i]);
                maxY = Math.Max(maxY, ypoints[i]);
            }
            // Width and height are the spans between the extremes: points (1, 5), (4, 2), (3, 7)
            // give x 1, y 2, width 3, height 5, and a single point gives zero size.
            return new Rectangle(minX, minY, maxX - minX, maxY - minY);
        }
    }
}
