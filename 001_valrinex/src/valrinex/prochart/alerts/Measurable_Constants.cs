/*
 * Holds the sentinel value that Condition treats as an unusable measurement.
 */
using valrinex.prochart.chart;
using Datum = valrinex.prochart.chart.Datum;
using DataHandler = valrinex.prochart.DataHandler;
using valrinex.prochart.studies;
using Indicator = valrinex.prochart.studies.Indicator;
using Study = valrinex.prochart.studies.Study;
using valrinex.prochart.tools;
using Trendline = valrinex.prochart.tools.Trendline;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Util;

namespace valrinex.prochart.alerts
{
	public class Measurable_Constants
	{
		/// <summary>
		/// Tested by exact equality; if either side yields it, the condition does not match.
		/// </summary>
		public const double BAD_MEASUREMENT = - 1.7976931348623157E+308;
	}	
}
