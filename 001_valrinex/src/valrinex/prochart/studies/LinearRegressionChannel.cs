/*
 * Draws a regression line through the selected prices, with bands a chosen number of standard
 * deviations above and below it. Calculate gets the regression value and the window's standard
 * deviation for each bar, widens them into upper and lower bands, optionally shifts all three by
 * offset bars, and publishes the regression as the middle indicator.
 */
using System;
using valrinex.prochart;
using Indicator = valrinex.prochart.studies.Indicator;
using IndicatorProperties = valrinex.prochart.studies.IndicatorProperties;

using ILOG.J2CsMapping.Util.Logging;

namespace valrinex.prochart.studies
{
	
	public class LinearRegressionChannel:Study
	{
		internal int windowSize = 14;
		internal int offset = 0;
		internal double stdDevUp = 2;
		internal double stdDevDown = 2;
		
		public override int GetPreBars()
		{
			// Covers the window plus the size of the shift in either direction; a window of 14
			// with offset -3 gives 17.
			return windowSize + System.Math.Abs(offset);
		}
		
		protected internal override void  InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 1);
			AddIndicator(indicatorNames[1], 1);
			AddIndicator(indicatorNames[2], 1);
			GetIndicator(indicatorNames[1]).SetLineStyle(Indicator.DOTTED);
			GetIndicator(indicatorNames[1]).SetDefaultProperties(new IndicatorProperties(GetIndicator(indicatorNames[1])));
			AddProperty(propertyNames[0], 14);
			AddProperty(propertyNames[1], 0);
			AddProperty(propertyNames[2], 2.0);
			AddProperty(propertyNames[3], 2.0);
			AddProperty(propertyNames[4], new PriceType(0));
		}
		public override void  SetLocalParams(System.String s)
		{
			windowSize = GetIntegerProperty(propertyNames[0]);
			offset = GetIntegerProperty(propertyNames[1]);
			stdDevUp = GetDoubleProperty(propertyNames[2]);
			stdDevDown = GetDoubleProperty(propertyNames[3]);
			SetPriceType(GetPriceTypeProperty(propertyNames[4]));
		}
		/// <summary>
		/// Synchronized on the instance, so two Calculate calls on the same study never overlap.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public override void  Calculate()
		{
			double[] reg = GetRegressionValues();
			double[] stdDev = GetStdDevValues();
			double[] up = new double[reg.Length];
			double[] down = new double[reg.Length];
			for (int i = 0; i < reg.Length; i++)
			{
				up[i] = reg[i] + stdDevUp * stdDev[i];
				down[i] = reg[i] - stdDevDown * stdDev[i];
			}
			if (offset != 0)
			{
				reg = Utilities.OffsetArray(reg, offset);
				up = Utilities.OffsetArray(up, offset);
				down = Utilities.OffsetArray(down, offset);
			}
			SetIndicatorValues(indicatorNames[1], reg);
			SetIndicatorValues(indicatorNames[0], up);
			SetIndicatorValues(indicatorNames[2], down);
		}

		protected internal double[] GetRegressionValues()
		{
			double[] tempPrices = GetPrices();
			double[] regVals = new double[tempPrices.Length];
			// Bars before windowSize keep 0 because no full window exists for them.
			for (int i = windowSize; i < regVals.Length; i++)
			{
				regVals[i] = Utilities.RegressionValue(tempPrices, i, windowSize, 0.0d);
			}
			return regVals;
		}
		private double[] GetStdDevValues()
		{
			// Deviation is measured on dataHandler's ungapped prices, not on GetPrices, and it
			// also leaves bars before windowSize at 0.
			double[] closePrices = dataHandler.GetUnGappedPrices();
			double[] lowPrices = new double[closePrices.Length];
			for (int i = windowSize; i < closePrices.Length; i++)
			{
				lowPrices[i] = GetWindowStandardDeviation(closePrices, i);
			}
			return lowPrices;
		}
	
		/// <summary>
		/// Shifts values right by offset places, or left when offset is negative, and fills
		/// uncovered places with negative infinity; with offset 2, a[2] gets ins0[0] and a[0] and
		/// a[1] stay negative infinity.
		/// </summary>
		protected internal double[] OffsetArray(double[] ins0)
		{
			double[] a = new double[ins0.Length];
			for (int i = 0; i < a.Length; i++)
			{
				a[i] = System.Double.NegativeInfinity;
			}
			for (int i = 0, j = offset; i < ins0.Length; j++, i++)
			{
				if (j >= 0 && j < a.Length && i < ins0.Length)a[j] = ins0[i];
			}
			return a;
		}
		/// <summary>
		/// Population standard deviation of the windowSize values just before start, not including
		/// yVals[start], so start must be at least windowSize. For a window of 1, 2, 3 the mean is
		/// 2, the squared sum is 2 and the result is sqrt(2/3), about 0.816.
		/// </summary>
		public double GetWindowStandardDeviation(double[] yVals, int start)
		{
			double avg = 0;
			int k = start - windowSize;
			for (int i = 0; i < windowSize; i++, k++)
			{
				avg += yVals[k];
			}
			avg /= windowSize;
			double sqrsum = 0;
			for (int i = start - windowSize, j = 0; j < windowSize; j++, i++)
			{
				double temp = yVals[i] - avg;
				sqrsum += temp * temp;
			}
			return System.Math.Sqrt(sqrsum / windowSize);
		}
	}
}
