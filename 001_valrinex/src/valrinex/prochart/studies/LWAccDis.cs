/*
 * Accumulates a running total. An up close adds its distance above the lower of the bar's low and
 * the previous close; a down close adds its distance below the higher of the high and the previous
 * close, which is negative; an unchanged close adds nothing.
 */
using System;
using valrinex.prochart.studies;
using net.awt;


namespace valrinex.prochart.studies {
    public class LWAccDis : Oscillator {

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
        }

        public override void Calculate() {
            isValidForTickInterval = false;
            double[] prices = GetPrices();
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] results = new double[prices.Length];
            for (int i = 1; i < prices.Length; i++) {
                double highVal = Math.Max(highs[i], prices[i - 1]);
                double lowVal = Math.Min(lows[i], prices[i - 1]);
                if (prices[i] > prices[i - 1]) {
                    // Example: a previous close of 10, a low of 9.5 and a close of 10.8 add 10.8 -
                    // 9.5 = 1.3.
                    results[i] = prices[i] - lowVal;
                } else if (prices[i] < prices[i - 1]) {
                    results[i] = prices[i] - highVal;
                } else {
                    results[i] = 0;
                }
                // Bar 0 stays 0, so the total starts from there.
                results[i] = results[i] + results[i - 1];
            }
            SetIndicatorValues(indicatorNames[0], results);
            CalculateAxisHighLow(results);
        }

        public override int GetPreBars() {
            return 1;
        }
    }
}
