/*
 * Draws a series as one polygon closed down to the y-axis start. DoLineSegment puts two baseline
 * points in front of the data, (last x, axisStart) and (first x, axisStart), so the outline runs
 * along the baseline and then up through the data; both arrays must be non-empty.
 */
using net.awt;

namespace valrinex.prochart.chart
{
	/// <summary>
	/// Histogram draws its data in a histogram.
	/// </summary>
	public class Histogram:TechnicalLine
	{
		/* @pre.notnull(d, xAxis, yAxis);
		*/
		public Histogram(DataHandler d, Axis xAxis, Axis yAxis, Plotarea plotarea):base(d, xAxis, yAxis, plotarea)
		{
			
		}
		
		/// <summary> The data set is constructed and given to the graphics context in this method.
		/// </summary>
		protected internal override void  DoLineSegment(double[] xarr, double[] yarr, Graphics g)
		{
			double[] xs = new double[xarr.Length + 2];
			double[] ys = new double[yarr.Length + 2];
			
			for (int i = 0; i < yarr.Length; i++)
			{
				xs[i + 2] = xarr[i];
				ys[i + 2] = yarr[i];
			}
			
			// Example: xs [1,2,3] and ys [5,7,6] become xs [3,1,1,2,3] and ys [s,s,5,7,6], where s
			// is axisStart.
			xs[1] = xarr[0];
			xs[0] = xarr[xarr.Length - 1];
			
			ys[0] = yAxis.axisStart;
			ys[1] = yAxis.axisStart;
			
			gc.DrawPolygon(g, dataXfm.PointList(xs, ys));
		}
	}
}
