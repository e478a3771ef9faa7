/*
 * Plots, for each bar, the change in the selected price since a fixed number of bars earlier,
 * after reading the length and price type from the properties.
 */
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     * Momentum
     */
    public class Momentum : Oscillator
    {
        internal int length = 10;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 10);
            AddProperty(propertyNames[1], new PriceType(0));
        }

        public override void SetLocalParams(string s)
        {
            length = GetIntegerProperty(propertyNames[0]);
            SetPriceType(GetPriceTypeProperty(propertyNames[1]));
        }

        override public void Calculate()
        {
            double[] prices = GetPrices();
            double[] vals = new double[prices.Length];
            // Bars before index length have no earlier price to compare with, so they stay at 0.
            // With length 10, prices[10] = 105 and prices[0] = 100 give vals[10] = 5.
            for (int i = length; i < prices.Length; i++)
            {
                vals[i] = prices[i] - prices[i - length];
            }
            CalculateAxisHighLow(vals);
            SetIndicatorValues(indicatorNames[0], vals);
        }

    }
    /*
     * Momentum
     */

}
