/*
 * Combines the prices with the highs and lows into true highs and true lows, takes their range on
 * each bar, and smooths that range with Utilities.GetWildersAverages over length bars.
 */
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    public class AverageTrueRange : Oscillator
    {
        internal int length = 14;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(new Indicator(this, indicatorNames[0]));
            AddProperty(propertyNames[0], 14);
        }

        public override void SetLocalParams(string s)
        {
            length = GetIntegerProperty(propertyNames[0]);
        }

        override public void Calculate()
        {
            isValidForTickInterval = false;
            double[] prices = GetPrices();
            double[] highs = GetHighs();
            double[] lows = GetLows();

            // Both true series come from the same price array, so they line up bar for bar before
            // the range is taken.
            double[] trueRange = Utilities.TrueRange(Utilities.TrueHighs(prices, highs),
                Utilities.TrueLows(prices, lows));
            double[] vals = Utilities.GetWildersAverages(trueRange, length);

            // The axis range is taken from the smoothed values before they are handed to the
            // indicator.
            CalculateAxisHighLow(vals);
            SetIndicatorValues(indicatorNames[0], vals);
        }
    }
}
