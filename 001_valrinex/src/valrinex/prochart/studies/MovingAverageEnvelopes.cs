/*
 * Draws envelopes a percentage above and below a moving average of the selected price. The type
 * property picks the average: "S", "W" and "X" choose the matching Utilities routine, and any
 * other value falls back to Wilder's average. Both lines can be shifted by offset bars.
 */
using System;
using net.awt;
using valrinex.prochart;
using valrinex.prochart.chart;
using ILOG.J2CsMapping.Util.Logging;

namespace valrinex.prochart.studies
{
	
	public class MovingAverageEnvelopes:Study
	{
		internal double percentAbove = 0.5;
		internal double percentBelow = 0.5;
		internal string type = "S";
		internal int windowSize = 9;
		internal int offset = 0;
		
		protected internal override void  InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 2);
			AddIndicator(indicatorNames[1], 2);
			AddProperty(propertyNames[0], 0.50);
			AddProperty(propertyNames[1], 0.50);
			AddProperty(propertyNames[2], 9);
			AddProperty(propertyNames[3], 0);
			AddProperty(propertyNames[4], "S");
			AddProperty(propertyNames[5], new PriceType(0));
		}
		public override void  SetLocalParams(System.String s)
		{
			percentAbove = GetDoubleProperty(propertyNames[0]);
			percentBelow = GetDoubleProperty(propertyNames[1]);
			windowSize = GetIntegerProperty(propertyNames[2]);
			offset = GetIntegerProperty(propertyNames[3]);
			type = GetStringProperty(propertyNames[4]);
			SetPriceType(GetPriceTypeProperty(propertyNames[5]));
		}
		
		public override void  Calculate()
		{
			isValidForTickInterval = false;
			double[] avgs = null;
			double[] lows = null;
			if (type.Equals("S"))
			{
				avgs = Utilities.GetSAverages(GetPrices(), windowSize);
			}
			else if (type.Equals("W"))
			{
				avgs = Utilities.GetWAverages(GetPrices(), windowSize);
			}
			else if (type.Equals("X"))
			{
				avgs = Utilities.GetXAverages(GetPrices(), windowSize);
			}
			else
			{
				avgs = Utilities.GetWildersAverages(GetPrices(), windowSize);
			}
			
			lows = new double[avgs.Length];
			// lows must be taken before avgs is overwritten with the upper line. With an average
			// of 200 and 0.5 percent each way, the lines are 201 and 199.
			for (int i = 0; i < avgs.Length; i++)
			{
				lows[i] = avgs[i] * (100.0 - percentBelow) / 100.0;
				avgs[i] = avgs[i] * (100.0 + percentAbove) / 100.0;
			}
			// The offset is applied to both lines so they stay aligned bar for bar.
			if (offset != 0)avgs = Utilities.OffsetArray(avgs, offset);
			if (offset != 0)lows = Utilities.OffsetArray(lows, offset);
			SetIndicatorValues(indicatorNames[0], avgs);
			SetIndicatorValues(indicatorNames[1], lows);
		}
	}
}
