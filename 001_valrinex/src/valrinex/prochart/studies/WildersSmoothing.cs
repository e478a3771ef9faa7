/*
 * Computes Wilder's smoothed average of the selected price series over a configurable length,
 * default 14, and publishes it as the study's only indicator.
 */
using System;
using ILOG.J2CsMapping.Util.Logging;

namespace valrinex.prochart.studies
{
	public class WildersSmoothing:Study
	{
		internal int length = 14;
		
		protected internal override void  InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 3);
			AddProperty(propertyNames[0], 14);
			AddProperty(propertyNames[1], new PriceType(0));
		}
		public override void  SetLocalParams(System.String s)
		{
			// Properties are read by the same indices they were added with in
			// InitializeIndicators, so both lists must stay in step.
			length = GetIntegerProperty(propertyNames[0]);
			SetPriceType(GetPriceTypeProperty(propertyNames[1]));
		}
		public override void  Calculate()
		{
			double[] prices = GetPrices();
			double[] wildersAvgs = Utilities.GetWildersAverages(prices, length);
			SetIndicatorValues(indicatorNames[0], wildersAvgs);
		}
	}
}
