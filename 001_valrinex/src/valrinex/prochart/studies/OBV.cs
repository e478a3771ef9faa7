/*
 * On-balance volume: a running total that adds the bar's volume when the close rises, subtracts it
 * when the close falls and carries over when the close is unchanged. It reads the ungapped series
 * directly from dataHandler.
 */
using valrinex.prochart.studies;

namespace valrinex.prochart.studies {
    public class OBV : Oscillator {

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
        }

        public override void Calculate() {
            isValidForTickInterval = false;
            double[] volumes = dataHandler.GetUnGappedVolumes();
            double[] prices = dataHandler.GetUnGappedPrices();
            double[] results = new double[volumes.Length];
            int i = 1;
            // Bar 0 has no previous close and stays 0.
            for (; i < results.Length; i++) {
                if (prices[i] > prices[i - 1])
                    results[i] = results[i - 1] + volumes[i];
                else if (prices[i] < prices[i - 1])
                    results[i] = results[i - 1] - volumes[i];
                else
                    results[i] = results[i - 1];
            }
            CalculateAxisHighLow(results);
            // Labels are whole numbers because the totals are sums of volumes.
            yAxis.SetLabelPrecision(0);
            SetIndicatorValues(indicatorNames[0], results);
        }
    }
}
