/*
 * Price oscillator: the fast simple moving average minus the slow one, taken on the chosen price
 * type. Positive values mean the shorter average sits above the longer one.
 */
using System;
using valrinex.prochart.studies;

namespace valrinex.prochart.studies {
    public class PriceOscillator : Oscillator {
        internal int fastLength = 14;
        internal int slowLength = 21;

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 14);
            AddProperty(propertyNames[1], 21);
            AddProperty(propertyNames[2], new PriceType(PriceType.CLOSE_PRICETYPE));
        }

        public override void SetLocalParams(String s) {
            fastLength = GetIntegerProperty(propertyNames[0]);
            slowLength = GetIntegerProperty(propertyNames[1]);
            SetPriceType(GetPriceTypeProperty(propertyNames[2]));
        }

        public override void Calculate() {
            double[] prices = GetPrices();
            double[] fastMAValues = Utilities.GetSAverages(prices, fastLength);
            double[] slowMAValues = Utilities.GetSAverages(prices, slowLength);
            double[] results = new double[fastMAValues.Length];
            for (int i = 0; i < fastMAValues.Length; i++) {
                // Example: a fast average of 52 and a slow average of 50 give 2.
                results[i] = fastMAValues[i] - slowMAValues[i];
            }
            SetIndicatorValues(indicatorNames[0], results);
            CalculateAxisHighLow(results);
        }

        public override int GetPreBars() {
            // Requests history for whichever of the two lengths is longer, so the order of the
            // fast and slow properties does not matter.
            return Math.Max(slowLength, fastLength);
        }
    }
}
