/*
 * Fast stochastic oscillator. %K places each close within the high-low range of the last kLength
 * bars as a fraction from 0 to 1, and %D is a dLength simple average of %K. Calculate feeds the
 * close, high and low series to FastKCustom, sets both lines and switches the panel to percent
 * labels; the guides at 0.8, 0.2 and 0.5 use the same 0-to-1 scale. FastKCustom is static, and
 * StochasticRSI uses it too.
 */
using System;
using valrinex.prochart.studies;
using net.awt;

namespace valrinex.prochart.studies {
    public class FastStochastic : Oscillator {
        internal int kLength = 10;
        internal int dLength = 10;

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddIndicator(indicatorNames[1], 17);
            Indicator[] lines = new Indicator[]{
                new HorizontalLine(this, indicatorNames[2], 0.8, Color.red),
                new HorizontalLine(this, indicatorNames[3], 0.2, Color.blue),
                new HorizontalLine(this, indicatorNames[4], 0.5, Color.gray)
            };
            foreach (Indicator i in lines) {
                AddIndicator(i);
            }
            AddProperty(propertyNames[0], 10);
            AddProperty(propertyNames[1], 10);
        }

        public override void SetLocalParams(String s) {
            kLength = GetIntegerProperty(propertyNames[0]);
            dLength = GetIntegerProperty(propertyNames[1]);
        }

        public override void Calculate() {
            double[] prices = GetPrices();
            double[] highs = GetHighs();
            double[] lows = GetLows();
            // Axis limits come from %K only, not from %D.
            double[] vals = FastKCustom(prices, highs, lows, kLength);
            double[] DVals = Utilities.GetSAverages(vals, dLength);
            CalculateAxisHighLow(vals);
            SetIndicatorValues(indicatorNames[0], vals);
            SetIndicatorValues(indicatorNames[1], DVals);
            showAxisLabels = false;
            pctLabels = true;
        }

        public override int GetPreBars() {
            // Requests enough history for %K to fill before %D averages it.
            return kLength + dLength;
        }

        /// <summary>
        /// Bars before length stay 0, and so do bars where the range is zero. Example: low 90, high
        /// 110 and close 105 give (105 - 90) / 20 = 0.75. A close below the range is clamped to 0,
        /// but nothing clamps the top end.
        /// </summary>
        internal static double[] FastKCustom(double[] prices, double[] highs, double[] lows, int length) {
            double[] results = new double[prices.Length];
            int j = length;
            for (; j < prices.Length; j++) {
                double low = Utilities.LowestLow(lows, length, j);
                double high = Utilities.HighestHigh(highs, length, j);
                double Ktoday = (prices[j]);
                if (high - low > 0.0) {
                    results[j] = (Ktoday - low) / (high - low);
                    if (results[j] < 0.0) {
                        results[j] = 0.0;
                    }
                }
            }
            return results;
        }
    }
}
