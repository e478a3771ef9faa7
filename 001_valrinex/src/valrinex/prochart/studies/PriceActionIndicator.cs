/*
 * Gives each bar a value from the price's distance to that bar's open, high and low, summed and
 * halved, using no earlier bars.
 */
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     *  PriceActionIndicator
     */
    public class PriceActionIndicator : Oscillator
    {
        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
        }

        override public void Calculate()
        {
            isValidForTickInterval = false;
            double[] prices = GetPrices();
            double[] opens = GetOpens();
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] vals = new double[lows.Length];
            for (int i = 0; i < vals.Length; i++)
            {
                // Open 10, high 12, low 9 and price 11 give (1 - 1 + 2) / 2 = 1. A bar that opens
                // at its low and closes at its high gives its full range.
                vals[i] = ((prices[i] - opens[i]) + (prices[i] - highs[i]) +
                    (prices[i] - lows[i])) / 2.0;
            }
            SetIndicatorValues(indicatorNames[0], vals);
            CalculateAxisHighLow(vals);
        }
    }

}
