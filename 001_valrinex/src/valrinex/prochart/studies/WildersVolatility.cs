/*
 * Draws a volatility stop-and-reverse line that flips between long and short. The average true
 * range over length bars is scaled by constant into arc. While long, the stop is the highest price
 * of the window minus the previous bar's arc; while short, it is the lowest price plus that arc. A
 * close through the stop switches the side for the next bar.
 */
namespace valrinex.prochart.studies
{
	public class WildersVolatility : Study
	{
		private const int LONG = 0;
		private const int SHORT = 1;

		protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			Indicator indicator = new Indicator(this, indicatorNames[0]);
			indicator.SetStyle(Indicator.DOT);
			indicator.SetColor(net.awt.Color.magenta);
			indicator.SetDefaultProperties();
			AddIndicator(indicator);
			AddProperty(propertyNames[0], 7);
			AddProperty(propertyNames[1], 0.3);
		}
		public override void SetLocalParams(string s)
		{
			length = GetIntegerProperty(propertyNames[0]);
			constant = GetDoubleProperty(propertyNames[1]);
		}
		public override int GetPreBars()
		{
			return length + 1;
		}
		public override void Calculate()
		{
			isValidForTickInterval = false;
			double[] prices = GetPrices();
			double[] highs = GetHighs();
			double[] lows = GetLows();
			double[] averageRange = Utilities.GetSAverages(Utilities.TrueRange(Utilities.TrueHighs(prices, highs), Utilities.TrueLows(prices, lows)), length);
			double[] arc = new double[averageRange.Length];
			for (int i = 0; i < arc.Length; i++)
			{
				arc[i] = averageRange[i] * constant;
			}
			sarPoints = new double[arc.Length];
			// The loop always starts long at bar length + 1, and earlier bars stay zero. For
			// example, when long with a highest price of 110 and an arc of 3, the stop is 107, and
			// a close of 106 switches to short.
			for (int position = LONG, i = length + 1; i < arc.Length; i++)
			{
				if (position == LONG)
				{
					double highest = Max(prices, i, length);
					double sar = highest - arc[i - 1];
					sarPoints[i] = sar;
					if (prices[i] < sar)
						position = SHORT;
				}
				else
				{
					double lowest = Min(prices, i, length);
					double sar = lowest + arc[i - 1];
					sarPoints[i] = sar;
					if (prices[i] > sar)
						position = LONG;
				}
			}
			SetIndicatorValues(indicatorNames[0], sarPoints);
		}
		private double Max(double[] arr, int index, int periods)
		{
			return Utilities.HighestHigh(arr, periods, index);
		}
		private double Min(double[] arr, int index, int periods)
		{
			return Utilities.LowestLow(arr, periods, index);
		}
		internal int length = 7;
		internal double constant = 0.3;
		internal double[] sarPoints = null;
		public WildersVolatility()
		{
		}
	}
}
