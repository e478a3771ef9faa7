/*
 * Computes a volume-flow oscillator. Bar-to-bar log changes of the high-low midpoint set a
 * volatility cutoff. Each bar's volume is capped at vCoefficient times the previous bar's average
 * volume, then signed by whether the midpoint move clears the cutoff. These signed volumes are
 * summed over length bars, divided by the average volume and smoothed with GetXAverages over 3
 * bars. SetLocalParams must run first so length, coefficient and vCoefficient match the
 * properties.
 */
using System;
using valrinex.prochart.ui;
using valrinex.prochart.studies;
using net.awt;

namespace valrinex.prochart.studies
{
	public class VFI : Oscillator
	{
		public VFI()
		{
		}

		protected override internal void InitializeIndicators()
		{
		   
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 130);
            AddProperty(propertyNames[1], 0.2);
            AddProperty(propertyNames[2], 2.5);
		}

        internal int length = 130;
        internal double coefficient = 0.2;
        internal double vCoefficient = 2.5;

        public override void SetLocalParams(String s)
        {
            length = GetIntegerProperty(propertyNames[0]);
            coefficient = GetDoubleProperty(propertyNames[1]);
            vCoefficient = GetDoubleProperty(propertyNames[2]);
        }

		/**
		 *   The calculating method.
		 */
		public override void Calculate()
		{
		    isValidForTickInterval = false;
			double[] yValues;
			double[] vols = GetVolumes();
			double[] prices = GetPrices();
			double[] highs = GetHighs();
			double[] lows = GetLows();
			double[] logs = new double[prices.Length];
			// logs[0] stays zero because the first bar has no previous midpoint.
			for (int i=1; i < prices.Length; i++)
			{
				double highLow = (highs[i] + lows[i])/2;
				double prevHighLow = (highs[i-1] + lows[i-1])/2;
				logs[i] = (Math.Log(highLow) - Math.Log(prevHighLow));
			}
			double[] stdDevs = new double[logs.Length];
			// GetStandardDeviation reads the 30 entries before i, so starting at 31 uses indices 1
			// to 30 and keeps the placeholder logs[0] out of every window.
			for (int i=31; i < logs.Length; i++)
			{
				stdDevs[i] = GetStandardDeviation(logs, 30, i);
			}
			double[] cutOff = Utilities.GetSAverages(vols, this.length);
			double[] volOfCutOff = new double[cutOff.Length];
			// Shifts the averages one bar right so bar i is compared with the average through i -
			// 1; cutOff[0] becomes zero.
			for (int k=1; k < cutOff.Length; k++)
			{
				volOfCutOff[k] = cutOff[k - 1];
			}
			cutOff = volOfCutOff;
			double[] IVFI = new double[prices.Length];
			for (int i=31; i < prices.Length; i++)
			{
				// Example: coefficient 0.2, deviation 0.01 and price 50 give a cutoff of 0.1, so a
				// midpoint rise above 0.1 counts the volume as positive, a drop below -0.1 counts
				// it as negative, and anything between counts as zero.
				double rawCutoff = coefficient*(stdDevs[i])*(prices[i]);
				double volumeCutoff = cutOff[i]*(vCoefficient);
				// With an average of 1000 and vCoefficient 2.5, a 4000-volume bar is capped at
				// 2500.
				double volCutoff = Math.Min(vols[i], volumeCutoff);
				double typical = (highs[i] + lows[i])/2;
				double priorTypical = (highs[i - 1] + lows[i - 1])/2;
				double delta = typical - priorTypical;
				if (delta > rawCutoff)
				{
					IVFI[i] = volCutoff;
				}
				else if (delta < -rawCutoff)
				{
					IVFI[i] = -volCutoff;
				}
				else 
					IVFI[i] = (0);
			}
			yValues = new double[IVFI.Length];
			// Sums IVFI from i - length + 1 through i. Bars below length stay zero, and where
			// cutOff[i] is zero the raw sum is kept without scaling.
			for (int i=length; i < IVFI.Length; i++)
			{
				for (int j=0; j < length; j++)
				{
					yValues[i] += IVFI[i - j];
				}
				if (cutOff[i] != 0)
					yValues[i] = yValues[i]/cutOff[i];
			}
			yValues = Utilities.GetXAverages(yValues, 3);
            SetIndicatorValues(indicatorNames[0], yValues);
            CalculateAxisHighLow(yValues);

		}

		/// <summary>
		/// Population standard deviation of the length entries before where, not including where
		/// itself, so where must be at least length. With length 30 and where 31 it reads indices 1
		/// to 30.
		/// </summary>
		public  double GetStandardDeviation(double[] yVals, int length, int where)
		{
			double mean = 0.0;
			int k = where - length;
			for (int i = 0; i < length; i++, k++)
			{
				mean += yVals[k];
			}
			mean /= length;
			double var = 0.0;
			int j = where - length;
			for (int i = 0; i < length; i++, j++)
			{
				double value = yVals[j] - mean;
				var += value*value;
			}
			return Math.Sqrt(var/length);
		}
  	}
}
