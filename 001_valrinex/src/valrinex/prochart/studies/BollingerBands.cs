/*
 * Produces a moving average of the selected price and two bands around it, at shiftUp and
 * shiftDown standard deviations. The type string picks a simple, weighted or exponential average
 * from Utilities, and any other value picks Wilder's smoothing. When offset is nonzero, each line
 * is shifted with OffsetArray.
 */
using System;

namespace valrinex.prochart.studies
{
	public class BollingerBands : Study
	{
		protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddProperty(propertyNames[0], 20);
			AddProperty(propertyNames[1], 0);
			AddProperty(propertyNames[2], "S");
			AddProperty(propertyNames[3], 2d);
			AddProperty(propertyNames[4], 2d);
			AddProperty(propertyNames[5], new PriceType(0));
			AddIndicator(indicatorNames[0], 1);
			AddIndicator(indicatorNames[1], 1);
			AddIndicator(indicatorNames[2], 1);
		}
		public override int GetPreBars()
		{
			return length + offset;
		}
		public override void SetLocalParams(string s)
		{
			type = GetStringProperty(propertyNames[2]);
			length = GetIntegerProperty(propertyNames[0]);
			offset = GetIntegerProperty(propertyNames[1]);
			shiftUp = GetDoubleProperty(propertyNames[3]);
			shiftDown = GetDoubleProperty(propertyNames[4]);
			SetPriceType(GetPriceTypeProperty(propertyNames[5]));
		}
		/// <summary>
		/// Each bar's deviation is scaled by the matching multiplier and added or subtracted, so an
		/// average of 50 with a deviation of 1.5 and a shiftUp of 2 gives an upper value of 53.
		/// </summary>
		internal double[] GetShifted(double[] vals, double[] shiftValues, bool up)
		{
			double[] shifted = new double[vals.Length];
			for (int i = 0; i < vals.Length; i++)
			{
				if (up)
					shifted[i] = vals[i] + shiftValues[i] * shiftUp;
				else
					shifted[i] = vals[i] - shiftValues[i] * shiftDown;
			}
			return shifted;
		}
		public override void Calculate()
		{
			double[] averages;
			if (type.Equals("S"))
			{
				averages = Utilities.GetSAverages(GetPrices(), length);
			}
			else if (type.Equals("W"))
			{
				averages = Utilities.GetWAverages(GetPrices(), length);
			}
			else if (type.Equals("X"))
			{
				averages = Utilities.GetXAverages(GetPrices(), length);
			}
			else
			{
				averages = Utilities.GetWildersAverages(GetPrices(), length);
			}
			double[] shownAverages = averages;
			if (offset != 0)
				shownAverages = Utilities.OffsetArray(averages, offset);
			SetIndicatorValues(indicatorNames[0], shownAverages);
			double[] prices = GetPrices();
			double[] deviations = new double[prices.Length];
			// Deviations before bar length stay zero, so the bands equal the average there.
			for (int i = length; i < prices.Length; i++)
			{
				deviations[i] = GetWindowStandardDeviation(prices, i);
			}
			double[] band = GetShifted(averages, deviations, true);
			if (offset != 0)
				band = Utilities.OffsetArray(band, offset);
			SetIndicatorValues(indicatorNames[1], band);
			band = GetShifted(averages, deviations, false);
			if (offset != 0)
				band = Utilities.OffsetArray(band, offset);
			SetIndicatorValues(indicatorNames[2], band);
		}
		/// <summary>
		/// Computes the population deviation, dividing by length rather than length - 1, over the
		/// length bars ending at start inclusive, so start must be at least length - 1. For
		/// example, 2, 4 and 6 have a mean of 4 and squares summing to 8, which gives sqrt(8 / 3),
		/// about 1.63.
		/// </summary>
		public double GetWindowStandardDeviation(double[] yVals, int start)
		{
			double mean = 0d;
			for (int index = start - length + 1, i = 0; i < length; i++, index++)
			{
				mean += yVals[index];
			}
			mean /= length;
			double sumOfSquares = 0d;
			for (int index = start - length + 1, i = 0; i < length; i++, index++)
			{
				double difference = yVals[index] - mean;
				sumOfSquares += difference * difference;
			}
			return Math.Sqrt(sumOfSquares / length);
		}
		internal double shiftUp = 2d;
		internal double shiftDown = 2d;
		internal string type = "S";
		internal int length = 20;
		internal int offset = 0;
		public BollingerBands()
		{
		}
	}
}
