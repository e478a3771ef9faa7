/*
 * Measures volatility as the relative change of the averaged high-low range. Ranges are smoothed
 * with GetXAverages over perA bars, and each smoothed value is compared with the one perB bars
 * earlier. A zero reference line is registered as the first indicator, so the data goes to the
 * second name.
 */
using System;
using valrinex.prochart.ui;
using valrinex.prochart;
using System.Drawing;
using net.awt;

namespace valrinex.prochart.studies
{
    public class ChaikinVolatility : Oscillator
    {
        public ChaikinVolatility()
        {
        }

        protected override internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            Indicator hl = new HorizontalLine(this, indicatorNames[0], 0.0, net.awt.Color.black);
            AddIndicator(hl);
            AddIndicator(indicatorNames[1]);
            AddProperty(propertyNames[0], 10);
            AddProperty(propertyNames[1], 10);

        }

        internal int perA = 10;
        internal int perB = 10;

        public override void SetLocalParams(String s)
        {
            perA = GetIntegerProperty(propertyNames[0]);
            perB = GetIntegerProperty(propertyNames[1]);
        }

        /// <summary>
        /// Pre-bars cover both the averaging period and the comparison distance, e.g. 10 + 10 = 20.
        /// </summary>
        public override int GetPreBars()
        {
            return perA + perB;
        }

        public override void Calculate()
        {
            isValidForTickInterval = false;
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] yVals0 = new double[highs.Length];
            for (int i = 0; i < yVals0.Length; i++)
            {
                yVals0[i] = highs[i] - lows[i];
            }
            double[] avgs = Utilities.GetXAverages(yVals0, perA);
            double[] yVals1 = new double[avgs.Length];
            // Bars before perB stay zero because they have no earlier average to compare with.
            for (int i = perB; i < yVals1.Length; i++)
            {
                double prev = avgs[i - perB];
                // Example: an average of 2.0 now against 1.6 perB bars ago gives 0.25. When the
                // earlier average is zero, the plain difference is stored instead of a ratio.
                if (prev != 0)
                    yVals1[i] = ((avgs[i] - prev) / prev);
                else
                    yVals1[i] = (avgs[i] - prev);
            }
            CalculateAxisHighLow(yVals1);
            // Stored under indicatorNames[1] because indicatorNames[0] belongs to the horizontal
            // zero line.
            SetIndicatorValues(indicatorNames[1], yVals1);
        }
    }
}
