/*
 * Maps data values to screen pixels on each axis with either a linear or a base-10 logarithmic
 * scale, and maps pixels back to data values. Both constructors precompute a scale and a shift for
 * each mapping from the data corners and the screen corners, so Point, PointList and TopDownPoint
 * only multiply and add. XValue and YValue invert the same formulas. The logXScaling and
 * logYScaling flags choose the mapping per axis at call time.
 */
using System;
using net.awt;

namespace valrinex.prochart.chart
{
    /// <summary>
    ///
    /// class Transform : Transforms in (dynamic) domain of price data to 
    /// screen coordinates. The parameters are coords of ll & ur of the 
    /// data range being plotted wrt screen & ll and ur in screen
    /// 
    /// </summary>
    [Serializable]
    public class Transform
    {

        /// <summary>
        /// This is log10(e); multiplying a natural log by it gives a base-10 log.
        /// </summary>
        internal const double LOG_10_E = 0.4342942;
        /// <summary>
        /// Linear results are clamped to plus or minus 8192 before the int cast, so data far
        /// outside the range still gives a finite pixel.
        /// </summary>
        internal const int MAX_VAL = 8192;
        internal const int MIN_VAL = -8192;

        /// <summary>
        /// Linear pixel = value * scale + shift, with scale and shift chosen so the data ll corner
        /// lands on the screen ll corner and the data ur corner on the screen ur corner.
        /// </summary>
        private double scaleX;
        private double scaleY;
        private double shiftX;
        private double shiftY;
        private double logScaleX;
        private double logScaleY;
        private double logShiftX;
        private double logShiftY;

        protected internal bool logXScaling = false;
        protected internal bool logYScaling = false;
        /// <summary> Transform : transform to map coordinates for the screen (dLL and dUR are in the range of the data being plotted)</summary>
        public Transform(double dllX, double dllY, double durX, double durY, int illX, int illY, int iurX, int iurY)
        {
            // Log values are computed even when log scaling is off; with a non-positive bound they
            // come out infinite or NaN, which only matters once a log flag is set.
            double dllX_log = Log10(dllX),
                dllY_log = Log10(dllY),
                durX_log = Log10(durX),
                durY_log = Log10(durY);

            // Example: data x from 0 to 100 onto pixels 50 to 450 gives scaleX 400 / 100 = 4 and
            // shiftX 50 - 4 * 0 = 50, so x 25 maps to pixel 150. Equal data bounds divide by zero
            // and give an infinite or NaN scale.
            scaleX = (iurX - illX) / (durX - dllX);
            scaleY = (iurY - illY) / (durY - dllY);
            shiftX = illX - scaleX * dllX;
            shiftY = illY - scaleY * dllY;

            // Log example: data 1 to 1000 onto pixels 0 to 300 has log bounds 0 and 3, so
            // logScaleX is 100 and logShiftX is 0, and x 10 maps to pixel 100.
            logScaleX = (iurX - illX) / (durX_log - dllX_log);
            logScaleY = (iurY - illY) / (durY_log - dllY_log);
            logShiftX = illX - logScaleX * dllX_log;
            logShiftY = illY - logScaleY * dllY_log;
        }
        
        /// <summary> Transform : same as above, with the screen corners given as points
        /// </summary>
        public Transform(double dllX, double dllY, double durX, double durY, Point ll, Point ur)
        {
            double dllX_log = Log10(dllX),
                dllY_log = Log10(dllY),
                durX_log = Log10(durX),
                durY_log = Log10(durY);

            // Same formulas as the first constructor, with the screen corners read from the two
            // Points.
            scaleX = (ur.x - ll.x) / (durX - dllX);
            scaleY = (ur.y - ll.y) / (durY - dllY);
            shiftX = ll.x - scaleX * dllX;
            shiftY = ll.y - scaleY * dllY;

            logScaleX = (ur.x - ll.x) / (durX_log - dllX_log);
            logScaleY = (ur.y - ll.y) / (durY_log - dllY_log);
            logShiftX = ll.x - logScaleX * dllX_log;
            logShiftY = ll.y - logScaleY * dllY_log;
        }

        internal static double Log10(double inVal)
        {
            return System.Math.Log(inVal) * LOG_10_E;
        }
        /// <summary>
        /// Transforms a value from the domain to a point in the co-ordinates
        /// of the panel 
        /// </summary>
        public virtual Point Point(double x, double y)
        {
            int mx, my;
            if (!logXScaling)
            {
                double mx_d = x * scaleX + shiftX;
                // Clamping applies only on the linear path; the log path casts without any limit.
                if (mx_d > MAX_VAL) mx = MAX_VAL;
                else if (mx_d < MIN_VAL) mx = MIN_VAL;
                else mx = (int)mx_d;
            }
            else
                mx = (int)(Log10(x) * logScaleX + logShiftX);

            if (!logYScaling)
            {
                double my_d = y * scaleY + shiftY;
                if (my_d > MAX_VAL) my = MAX_VAL;
                else if (my_d < MIN_VAL) my = MIN_VAL;
                else my = (int)my_d;
            }
            else
                my = (int)(Log10(y) * logScaleY + logShiftY);

            return new Point(mx, my);
        }

        /// <summary> Same as above but flip the y co-ordinate. (The point
        /// is transformed as in the data transformation and then
        /// the y-coordinate is flipped).
        /// </summary>
        public Point TopDownPoint(int top, double x, double y)
        {
            Point p = Point(x, y);
            // The y value is mirrored about top: with top 400, a mapped y of 100 becomes 300.
            p.y = top - p.y;
            return p;
        }
        /// <summary> Same as above, but in this case an array of points is returned.</summary>
        public virtual Point[] PointList(double[] x, double[] y)
        {
            int i;
            // The result length follows x, so y must be at least as long or indexing fails.
            Point[] res = new Point[x.Length];

            for (i = 0; i < x.Length; i++)
            {
                res[i] = Point(x[i], y[i]);
            }
            return res;
        }

        public override System.String ToString()
        {
            return GetType().FullName + "[ shiftX " + shiftX + " shiftY " + shiftY +
                " scaleX " + scaleX + " scaleY " + scaleY + " ]";
        }
        /// <summary>
        /// Transforms x co-ordinates for the screen to x-values in the domain. 
        /// Currently used by GUI interface.
        /// </summary>
        public double XValue(int ix)
        {
            double x = ix;
            if (!logXScaling)
            {
                // Inverse of the linear mapping: pixel 150 with scale 4 and shift 50 gives (150 -
                // 50) / 4 = 25.
                x = (x - shiftX) / scaleX;
				return x;
            }
            else
            {
                x = (x - logShiftX) / logScaleX;
                // Inverse of the log mapping: undoing scale and shift gives log10 of the value,
                // then 10 is raised to it, so pixel 100 with logScaleX 100 and logShiftX 0 gives
                // 10.
                return System.Math.Pow(10, x);
            }
        }

        /// <summary>
        /// Transforms y co-ordinates for the screen to y-values in the domain. 
        /// Currently used by GUI interface.
        /// </summary>
        public double YValue(int iy)
        {
            double y = iy;
            if (!logYScaling)
            {
                // Same inverse as XValue, using the y scale and shift.
                y = (y - shiftY) / scaleY;
				return y;
            }
            else
            {
                y = (y - logShiftY) / logScaleY;
                return System.Math.Pow(10, y);
            }
        }
    }
}
