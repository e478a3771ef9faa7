/*
 * Subtracts, from the current price, a simple moving average taken from about half a window back,
 * and plots the difference.
 */
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    public class DetrendedPriceOscillator : Oscillator
    {
        internal int length = 14;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 14);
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
            double[] vals = Detrend(prices, length);
            SetIndicatorValues(indicatorNames[0], vals);
            CalculateAxisHighLow(vals);
        }

        internal double[] Detrend(double[] vals, int length)
        {
            double[] movAvgs = Utilities.GetSAverages(vals, length);
            // With length 14, offset is 8.0, so bar i uses the average at i - 8. With length 15,
            // offset is 8.5: the test compares against 8.5 and the index truncates to i - 8.
            double offset = length * .5 + 1;

            double[] temp = new double[vals.Length];
            for (int i = length; i < vals.Length; i++)
            {
                // Bars below length stay 0. With length 2, the first computed bar equals offset
                // and is also set to 0.
                if (i > offset)
                    temp[i] = vals[i] - movAvgs[i - (int)offset];
                else
                    temp[i] = 0;
            }
            return temp;
        }
        /// <summary>
        /// Requests twice the length, covering both the average and the half-window lookback.
        /// </summary>
        public override int GetPreBars()
        {
            return length * 2;
        }

    }

}
