/*
 * Computes two volatility stops from an average true range smoothed with Wilder's method over
 * atrPeriods. A first stop sits multiplier ATRs below the highest high, or above the lowest low,
 * of the last atrPeriods bars. The long stop is then the highest first high stop over length bars,
 * and the short stop is the lowest first low stop over length bars.
 */
namespace valrinex.prochart.studies
{
	public class ChandeWeltadexStop : Study
	{
		protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 16);
			AddIndicator(indicatorNames[1], 17);
			AddProperty(propertyNames[0], 10);
			AddProperty(propertyNames[1], 3d);
			AddProperty(propertyNames[2], 20);
		}
		public override void SetLocalParams(string s)
		{
			// Property 0 is the ATR period and property 2 is the window for the second pass, the
			// same order InitializeIndicators uses for the defaults.
			multiplier = GetDoubleProperty(propertyNames[1]);
			atrPeriods = GetIntegerProperty(propertyNames[0]);
			length = GetIntegerProperty(propertyNames[2]);
		}
		public override int GetPreBars()
		{
			return atrPeriods + length;
		}
		public override void Calculate()
		{
			double[] prices = GetPrices();
			double[] highs = GetHighs();
			double[] lows = GetLows();
			double[] trueRange = Utilities.TrueRange(Utilities.TrueHighs(prices, highs), Utilities.TrueLows(prices, lows));
			double[] averageTrueRange = Utilities.GetWildersAverages(trueRange, atrPeriods);
			double[] firstHighStop = new double[averageTrueRange.Length];
			// Bars before atrPeriods stay zero, and these zeros fall inside the second-pass
			// windows until bar atrPeriods + length, which GetPreBars covers. For example, a
			// highest high of 50 with an ATR of 2 and a multiplier of 3 gives 44.
			for (int i = atrPeriods; i < firstHighStop.Length; i++)
			{
				firstHighStop[i] = Utilities.HighestHigh(highs, atrPeriods, i) - multiplier * averageTrueRange[i];
			}
			double[] firstLowStop = new double[averageTrueRange.Length];
			for (int i = atrPeriods; i < firstLowStop.Length; i++)
			{
				firstLowStop[i] = Utilities.LowestLow(lows, atrPeriods, i) + multiplier * averageTrueRange[i];
			}
			double[] stopLong = new double[firstHighStop.Length];
			for (int i = length; i < stopLong.Length; i++)
			{
				stopLong[i] = Utilities.HighestHigh(firstHighStop, length, i);
			}
			double[] stopShort = new double[firstLowStop.Length];
			for (int i = length; i < stopShort.Length; i++)
			{
				stopShort[i] = Utilities.LowestLow(firstLowStop, length, i);
			}
			SetIndicatorValues(indicatorNames[0], stopLong);
			SetIndicatorValues(indicatorNames[1], stopShort);
		}
		internal double multiplier = 3d;
		internal int atrPeriods = 10;
		internal int length = 20;
		public ChandeWeltadexStop()
		{
		}
	}
}
