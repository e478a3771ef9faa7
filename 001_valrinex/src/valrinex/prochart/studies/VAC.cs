/*
 * Keeps a running total that adds, on each bar, the volume times the distance of the price from
 * the midpoint of that bar's high-low range, and plots the accumulated line.
 */
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     *   value of price, ala marc chaikin    ( value * volume * (close - htlf) ) 
     */
    public class VAC : Oscillator
    {
        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
        }

        override public void Calculate()
        {
            isValidForTickInterval = false;
            double[] volumes = GetVolumes();
            double[] prices = GetPrices();
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] vals = new double[prices.Length];
            for (int i = 1; i < vals.Length; i++)
            {
                // Bar 0 starts the sum at 0. With volume 1000, high 12, low 10 and price 11.5, the
                // bar adds 1000 * (11.5 - 11) = 500. A price below the midpoint subtracts instead.
                vals[i] = vals[i - 1] +
                    volumes[i] * (prices[i] - ((highs[i] + lows[i]) / 2.0));
            }
            SetIndicatorValues(indicatorNames[0], vals);
            CalculateAxisHighLow(vals);
        }
    }
    /*
     *   value of price, ala marc chaikin    ( value * volume * (close - htlf) ) 
     */
}
