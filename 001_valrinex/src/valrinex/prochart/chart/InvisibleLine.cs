/*
 * Stands in for a drawn series, but its Draw is empty, so nothing is painted.
 */
namespace valrinex.prochart.chart
{
	/// <summary>
	/// InvisibleLine is a filler for the space between scales when no drawing is supposed to occur.
	/// </summary>
	public class InvisibleLine:TechnicalLine
	{
		/* @pre.notnull(d, xAxis, yAxis);
     @*/
		public InvisibleLine(DataHandler d, Axis xAxis, Axis yAxis, Plotarea plotarea):base(d, xAxis, yAxis, plotarea)
		{
		}
		public override void  Draw(net.awt.Graphics g)
		{
		}
	}
}
