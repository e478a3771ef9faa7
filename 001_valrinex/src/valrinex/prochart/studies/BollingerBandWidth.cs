/*
 * Computes a band-width oscillator. A moving average of the chosen price series is pushed up and
 * down by multiples of a trailing population standard deviation, and the gap between the two bands
 * is divided by the average. InitializeIndicators registers six properties with defaults,
 * SetLocalParams copies them into the fields, and Calculate reads only the fields, so the
 * properties must be loaded before Calculate runs. The result may be shifted by offset before it
 * is stored under the first indicator name and used to set the axis range.
 */
using System;
using valrinex.prochart.ui;
using valrinex.prochart.studies;
using net.awt;

namespace valrinex.prochart.studies
{
     public class BollingerBandWidth : Oscillator
	{
		public BollingerBandWidth()
		{
			
		}

		/// <summary>
		/// Registers defaults in the same order SetLocalParams reads them by index: length 20,
		/// offset 0, average type "S", upper and lower multipliers 2.0, and price type 0.
		/// </summary>
		protected override internal void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddProperty(propertyNames[0], 20);
			AddProperty(propertyNames[1], 0);
			AddProperty(propertyNames[2], "S");
			AddProperty(propertyNames[3], 2.0);
			AddProperty(propertyNames[4], 2.0);
			AddProperty(propertyNames[5], new PriceType(0));
			AddIndicator(indicatorNames[0]);
		}

        /// <summary>
        /// Working copies of the properties, with defaults that mirror the registered ones so
        /// Calculate has sane values even before SetLocalParams runs.
        /// </summary>
        internal double shiftUp = 2.0;
		internal double shiftDown = 2.0;
		internal string type = "S";
		internal int length = 20;
		internal int offset = 0;

		public override void SetLocalParams(String s)
		{
		    length = GetIntegerProperty(propertyNames[0]);
		    offset = GetIntegerProperty(propertyNames[1]);
		    type = GetStringProperty(propertyNames[2]);
		    shiftUp = GetDoubleProperty(propertyNames[3]);
		    shiftDown = GetDoubleProperty(propertyNames[4]);
		    SetPriceType(GetPriceTypeProperty(propertyNames[5]));
		}

		/// <summary>
		/// Builds a new array of vals plus or minus shiftValues times shiftUp or shiftDown;
		/// shiftValues must be at least as long as vals. Example: value 100, deviation 3, shiftUp 2
		/// gives 106.
		/// </summary>
		internal double[] GetShifted(double[] vals, double[] shiftValues, bool up)
		{
			double[] res = new double[vals.Length];
			for (int i = 0; i < vals.Length; i++)
			{
				if (up)
					res[i] = vals[i] + (shiftValues[i])*shiftUp;
				else
					res[i] = vals[i] - (shiftValues[i])*shiftDown;
			}
			return res;
		}

        /// <summary>
        /// Bars needed before the first full value: the window plus the absolute offset, so length
        /// 20 with offset -3 gives 23.
        /// </summary>
        public override int GetPreBars()
        {
            return length + Math.Abs(offset);
        }


		public override void Calculate()
		{
			double[] avgs;
			// Only the exact strings "S" and "W" pick their own averages; any other value,
			// including lowercase, falls through to GetXAverages.
			if (type.Equals("S"))
			{
				avgs = Utilities.GetSAverages(GetPrices(), length);
			}
			else if (type.Equals("W"))
			{
				avgs = Utilities.GetWAverages(GetPrices(), length);
			}
			else
			{
				avgs = Utilities.GetXAverages(GetPrices(), length);
			}
			
			double[] pVals = GetPrices();
			double[] devs = new double[pVals.Length];
			// Bars before length keep a deviation of zero, so their upper and lower bands both
			// equal the average.
			for (int i=length; i < pVals.Length; i++)
			{
				devs[i] = GetWindowStandardDeviation(pVals, i);
			}
			double[] upBollinger = GetShifted(avgs, devs, true);
			double[] downBollinger = GetShifted(avgs, devs, false);
			double[] result = new double[avgs.Length];
			for (int i=0; i<result.Length; i++)
			{
				// The width reduces to deviation times (shiftUp + shiftDown) over the average;
				// average 50 and deviation 2.5 with both multipliers at 2 give 10 / 50 = 0.2.
				result[i] = (upBollinger[i] - downBollinger[i])/avgs[i];
			}
			if (offset != 0)
			{
				result = Utilities.OffsetArray(result, offset);
			}
			SetIndicatorValues(indicatorNames[0], result);
			CalculateAxisHighLow(result);
		}

		/// <summary>
		/// Population standard deviation (divides by length, not length - 1) of the length values
		/// ending at start inclusive, so start must be at least length - 1. With length 3 and start
		/// 5 it reads indices 3, 4 and 5.
		/// </summary>
		public  double GetWindowStandardDeviation(double[] yVals, int start)
		{
			double mean = 0.0;
			/** Calculate the mean of points **/
			int k = start - length + 1;
			for (int i = 0; i < length; i++, k++)
			{
				mean += yVals[k];
			}
			mean /= length;
			/** Calculate the Varience of points **/
			double var = 0.0;
			int j = start - length + 1;
			for (int i = 0; i < length; i++, j++)
			{
				double value = yVals[j] - mean;
				var += value*value;
			}

			return Math.Sqrt(var/length);
		}
	}

}
