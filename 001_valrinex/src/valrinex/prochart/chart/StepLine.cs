/*
 * Draws a series as steps. For each pair of points it draws a horizontal line at the earlier
 * height to the later x, then a vertical line up or down to the new height. With up and down
 * coloring it colors each step by direction, and it restores the line color at the end.
 */
using net.awt;

namespace valrinex.prochart.chart
{
	/// <summary>
	/// StepLine is a special TechnicalLine subclass that draws
	/// its data as a "step line"
	/// </summary>
	public class StepLine:TechnicalLine
	{
		/* @pre.notnull(d, xAxis, yAxis);
		*/
		public StepLine(DataHandler d, Axis xAxis, Axis yAxis, Plotarea plotarea):base(d, xAxis, yAxis, plotarea)
		{
		}
		
		/// <requires>xarr.length == yarr.length</requires>
		/// <requires> g != null </requires>
		/// 
		/// <summary>Draws a lines-out-of-steps diagram of the data.</summary>
		protected internal override void  DoLineSegment(double[] xarr, double[] yarr, Graphics g)
		{
			Color oldColor = gc.lineColor;
			
			// Example: (0,5) then (1,8) draws (0,5) to (1,5), then (1,5) to (1,8), in the up
			// color; equal heights use the down color and draw no vertical line.
			for (int i = 1; i < yarr.Length; i++)
			{
				Point p1 = dataXfm.Point(xarr[i - 1], yarr[i - 1]);
				Point p2 = dataXfm.Point(xarr[i], yarr[i - 1]);
				if (useUpDownColors)
				{
					if (yarr[i] > yarr[i - 1])
						gc.lineColor = styleConstants.upColor;
					else
						gc.lineColor = styleConstants.downColor;
				}
				gc.DrawLine(g, p1.x, p1.y, p2.x, p2.y);
				if (yarr[i] != yarr[i - 1])
				{
					p1 = dataXfm.Point(xarr[i], yarr[i - 1]);
					p2 = dataXfm.Point(xarr[i], yarr[i]);
					gc.DrawLine(g, p1.x, p1.y, p2.x, p2.y);
				}
			}
			gc.lineColor = oldColor;
		}
	}
}
