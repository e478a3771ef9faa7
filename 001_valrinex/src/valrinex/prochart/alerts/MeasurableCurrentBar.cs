/*
 * Supplies a Measurable with no per-bar data: ValueAtIndex ignores its index argument and needs no
 * data handler or chart state.
 */
using ChartWindow = valrinex.prochart.chart.ChartWindow;
using GeometryTransform = valrinex.prochart.chart.GeometryTransform;
using PlotArea = valrinex.prochart.chart.Plotarea;
using ILOG.J2CsMapping.Util;
using ILOG.J2CsMapping.Util.Logging;
namespace valrinex.prochart.alerts
{
	//Measurable that always returns 0
	public class MeasurableCurrentBar:Measurable
	{
		virtual public double ValueAtIndex(int index)
		{
			return 0.0;
		}
	}
}
