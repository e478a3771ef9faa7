/*
 * Positive volume index: it starts at 100 and changes only on bars whose volume is higher than the
 * previous bar's, moving by the percentage change of the close.
 */
using valrinex.prochart.studies;

namespace valrinex.prochart.studies {
    public class PositiveVolumeIndex : Oscillator {
        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
        }

        public override void Calculate() {
            isValidForTickInterval = false;
            double[] prices = GetPrices();
            double[] volumes = GetVolumes();
            double[] vals = new double[prices.Length];
            double initPrice = 100;
            vals[0] = initPrice;
            for (int i = 1; i < prices.Length; i++) {
                // Example: with the index at 100, a close moving from 50 to 51 on rising volume
                // gives 100 + 0.02 * 100 = 102. On falling or equal volume the value carries over.
                if (volumes[i] > volumes[i - 1])
                    initPrice = initPrice + ((prices[i] - prices[i - 1])
                        / prices[i - 1] * initPrice);
                vals[i] = initPrice;
            }
            CalculateAxisHighLow(vals);
            SetIndicatorValues(indicatorNames[0], vals);
        }
    }
}
