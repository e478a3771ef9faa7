/*
 * Computes a money-flow index on a 0-to-100 scale. Each bar first gets a typical price; then, for
 * each bar, the flow from the previous length + 1 comparisons is split into positive and negative,
 * and the ratio of the two is turned into an oscillator value.
 */
using System;
using valrinex.prochart.studies;

namespace valrinex.prochart.studies {
    public class MoneyFlowIndex : Oscillator {
        internal int length = 14;

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 14);
        }

        public override void SetLocalParams(String s) {
            length = GetIntegerProperty(propertyNames[0]);
        }

        public override void Calculate() {
            isValidForTickInterval = false;
            double[] opens = GetOpens();
            double[] prices = GetPrices();
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] vols = GetVolumes();
            double[] typicalPrices = new double[prices.Length];
            int j = 0;
            for (; j < typicalPrices.Length; j++) {
                typicalPrices[j] = (highs[j] + lows[j] + prices[j]) / 3.0;
            }

            double[] posNegFlow = new double[typicalPrices.Length];
            // Starting at length + 1 keeps i - k - 1 at 0 or above when k reaches length.
            int i = length + 1;
            for (; i < typicalPrices.Length; i++) {

                double pos = 0;
                double neg = 0;
                double vol = vols[i];
                double typIndex = typicalPrices[i];
                // Each comparison adds the compared bar's volume times its typical price to pos
                // when the typical price rose from the bar before, and to neg otherwise.
                for (int k = 0; k <= length; k++) {
                    if (typicalPrices[i - k] > typicalPrices[i - k - 1])
                        pos = pos + vols[i - k] * typicalPrices[i - k];
                    else
                        neg = neg + vols[i - k] * typicalPrices[i - k];
                }
                // A zero negative flow leaves the bar at 0, and so does a ratio of exactly 1.
                // Example: pos 3 and neg 1 give 100 - 100 / 4 = 75.
                if (neg != 0.0) {
                    double mfRatio = (pos / neg);
                    if (mfRatio == 1)
                        continue;
                    posNegFlow[i] = 100 - (100 / (1 + mfRatio));
                }
            }
            SetIndicatorValues(indicatorNames[0], posNegFlow);
            CalculateAxisHighLow(posNegFlow);
        }

        public override int GetPreBars() {
            // Requests twice the length as history.
            return length * 2;
        }
    }
}
