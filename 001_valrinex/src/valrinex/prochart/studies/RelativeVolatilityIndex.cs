/*
 * Measures whether volatility comes with rising or with falling moves, separately for highs and
 * for lows. For each bar, the standard deviation over a short window goes into an up series or a
 * down series depending on the bar's direction. Both series are smoothed with
 * Utilities.GetXAverages, and the up share of their sum is taken. The plotted line is the average
 * of the high share and the low share. Highs and lows come ungapped, straight from dataHandler,
 * and the study marks itself as not valid for tick intervals.
 */
using System;
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     *   relative volatility index
     */
    public class RelativeVolatilityIndex : Oscillator
    {
        internal int stddevLength = 10;
        internal int emaLength = 14;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 10);
            AddProperty(propertyNames[1], 14);
        }

        public override void SetLocalParams(string s)
        {
            stddevLength = GetIntegerProperty(propertyNames[0]);
            emaLength = GetIntegerProperty(propertyNames[1]);
        }

        public override void Calculate()
        {
            isValidForTickInterval = false;
            double[] highs = dataHandler.GetUnGappedHighs();
            double[] lows = dataHandler.GetUnGappedLows();

            double[] highRVIs = GetRVI(highs);
            double[] lowRVIs = GetRVI(lows);

            double[] kvals = new double[highs.Length];
            for (int i = 0; i < kvals.Length; i++)
            {
                kvals[i] = (highRVIs[i] + lowRVIs[i]) / 2.0;
            }
            SetIndicatorValues(indicatorNames[0], kvals);
            CalculateAxisHighLow(kvals);
        }

        private double[] GetRVI(double[] arr)
        {
            double[] up = new double[arr.Length];
            double[] down = new double[arr.Length];

            // Starting at stddevLength keeps both i - 1 and the window's first index, i -
            // stddevLength + 1, at 1 or above. A bar equal to its predecessor is counted as down.
            for (int i = stddevLength; i < arr.Length; i++)
            {
                if (arr[i] > arr[i - 1])
                    up[i] = GetWindowStandardDeviation(arr, i, stddevLength);
                else
                    down[i] = GetWindowStandardDeviation(arr, i, stddevLength);
            }

            double[] upemas = Utilities.GetXAverages(up, emaLength);
            double[] downemas = Utilities.GetXAverages(down, emaLength);

            double[] ans = new double[up.Length];
            for (int i = 0; i < up.Length; i++)
            {
                double denom = upemas[i] + downemas[i];
                // When both smoothed sides are zero the ratio stays 0 instead of dividing by zero.
                // Smoothed up 3 and down 1 give 0.75.
                if (denom != 0)
                {
                    ans[i] = upemas[i] / denom;
                }
            }
            return ans;
        }

        public override int GetPreBars()
        {
            // One extra bar lets the first window compare against a previous value.
            return Math.Max(emaLength, stddevLength) + 1;
        }

        private double GetWindowStandardDeviation(double[] yVals, int start, int length)
        {
            double mean = GetWindowMean(yVals, start, length);
            double sumSquares = 0.0;
            // The window ends at start and reaches back length bars: start 12 with length 10
            // covers indices 3 to 12.
            int index = start - length + 1;
            int j = 0;
            for (; j < length; j++, index++)
            {
                double hold = yVals[index] - mean;
                sumSquares += hold * hold;
            }
            // Divides by length - 1, the sample form, so stddevLength must be at least 2 to avoid
            // dividing by zero.
            return Math.Sqrt(sumSquares / (length - 1));
        }

        private double GetWindowMean(double[] yVals, int start, int length)
        {
            double mean = 0.0;
            int index = start - length + 1;
            for (int j = 0; j < length; j++, index++)
            {
                mean += yVals[index];
            }
            mean /= length;
            return mean;

        }

    }
    /*
     * relative volatility index
     */
}
