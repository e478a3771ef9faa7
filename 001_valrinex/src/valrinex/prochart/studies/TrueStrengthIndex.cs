/*
 * Computes a momentum ratio from bar-to-bar price changes. The changes are smoothed twice with
 * Utilities.GetXAverages, first over the long term and then over the short term, and their
 * absolute values are smoothed the same way. The plotted value is 100 times the smoothed change
 * divided by the smoothed magnitude. SetLocalParams supplies both terms and the price type before
 * Calculate runs.
 */
using System;
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     *    TrueStrengthIndex
     */

    public class TrueStrengthIndex : Oscillator
    {
        internal int shortTerm = 13;
        internal int longTerm = 25;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 13);
            AddProperty(propertyNames[1], 25);
            AddProperty(propertyNames[2], new PriceType(0));
        }

        public override void SetLocalParams(string s)
        {
            shortTerm = GetIntegerProperty(propertyNames[0]);
            longTerm = GetIntegerProperty(propertyNames[1]);
            SetPriceType(GetPriceTypeProperty(propertyNames[2]));
        }

        override public void Calculate()
        {
            double[] prices = GetPrices();
            double[] close_of_day = new double[prices.Length];

            // Index 0 has no previous bar, so its change stays 0.
            for (int i = 1; i < close_of_day.Length; i++)
            {
                close_of_day[i] = prices[i] - prices[i - 1];
            }
            double[] smoothedCloseOfDay = Utilities.GetXAverages(close_of_day, longTerm);
            smoothedCloseOfDay = Utilities.GetXAverages(smoothedCloseOfDay, shortTerm);

            double[] absClose = new double[close_of_day.Length];
            for (int i = 0; i < absClose.Length; i++)
            {
                absClose[i] = Math.Abs(close_of_day[i]);
            }

            double[] smoothedAbs = Utilities.GetXAverages(absClose, longTerm);
            smoothedAbs = Utilities.GetXAverages(smoothedAbs, shortTerm);

            double[] tmpVals = new double[close_of_day.Length];
            // A zero smoothed magnitude leaves the value at 0. A smoothed change of 0.4 over a
            // smoothed magnitude of 0.8 gives 50.
            for (int i = 1; i < close_of_day.Length; i++)
            {
                if (smoothedAbs[i] != 0)
                    tmpVals[i] = 100 * smoothedCloseOfDay[i] / smoothedAbs[i];
            }
            SetIndicatorValues(indicatorNames[0], tmpVals);
            CalculateAxisHighLow(tmpVals);
        }

        public override int GetPreBars()
        {
            // Requests history for whichever term is longer.
            return Math.Max(shortTerm, longTerm);
        }

    }
    /*
     *    TrueStrengthIndex
     */
}
