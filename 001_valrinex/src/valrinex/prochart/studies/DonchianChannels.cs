/*
 * Draws Donchian channels: for each bar, the highest high and the lowest low that Utilities finds
 * over length bars, default 20.
 */
using System;
using valrinex.prochart;
using ILOG.J2CsMapping.Util.Logging;

namespace valrinex.prochart.studies
{
	
	public class DonchianChannels:Study
	{
		internal int length = 20;
		
		public override void  Calculate()
		{
			double[] highs = GetHighs();
			double[] lows = GetLows();
			double[] donUp = new double[highs.Length];
			double[] donDown = new double[lows.Length];
			// Bars before length stay 0 in both lines because they have no full lookback.
			for (int i = length; i < donUp.Length; i++)
			{
				donUp[i] = Utilities.HighestHigh(highs, length, i);
			}
			for (int i = length; i < donDown.Length; i++)
			{
				donDown[i] = Utilities.LowestLow(lows, length, i);
			}
			SetIndicatorValues(indicatorNames[0], donUp);
			SetIndicatorValues(indicatorNames[1], donDown);
		}
		
		public override void  SetLocalParams(System.String s)
		{
			length = GetIntegerProperty(propertyNames[0]);
		}
		protected internal override void  InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 1);
			AddIndicator(indicatorNames[1], 1);
			AddProperty(propertyNames[0], 20);
		}
	}
}
