/*
 * Keeps a running total of each bar's fractional price change multiplied by that bar's volume.
 */
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     * PriceVolumeTrend
     */
    public class PriceVolumeTrend : Oscillator
    {
        override public void Calculate()
        {
            double[] prices = GetPrices();
            double[] volumes = GetVolumes();
            double[] tmpVals = new double[prices.Length];
            for (int i = 1; i < tmpVals.Length; i++)
            {
                // A move from 50 to 51 is a change of 0.02, and with volume 10000 the total grows
                // by 200. Index 0 stays 0 because it has no previous price.
                tmpVals[i] = (prices[i] - prices[i - 1]) / prices[i - 1];
            }

            double[] vals = new double[tmpVals.Length];
            for (int i = 1; i < vals.Length; i++)
            {
                vals[i] = tmpVals[i] * volumes[i] + vals[i - 1];
            }
            SetIndicatorValues(indicatorNames[0], vals);
            CalculateAxisHighLow(vals);
        }

        public override int GetPreBars()
        {
            // Two bars are the fewest that give one price change.
            return 2;
        }

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
        }
    }
    /*
     * PriceVolumeTrend
     */
}
