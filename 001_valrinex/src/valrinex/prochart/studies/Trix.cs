/*
 * Applies Utilities.GetXAverages three times in a row with the same length, each pass running over
 * the previous pass's output, and plots the bar-to-bar percentage change of the final result.
 * SetLocalParams supplies the length and price type before Calculate reads the prices.
 */
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     * trix
     */
    public class Trix : Oscillator
    {
        internal int length = 15;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 15);
            AddProperty(propertyNames[1], new PriceType(0));
        }

        public override void SetLocalParams(string s)
        {
            SetPriceType(GetPriceTypeProperty(propertyNames[1]));
            length = GetIntegerProperty(propertyNames[0]);
        }

        public override int GetPreBars()
        {
            // Requests one length of history.
            return length;
        }

        override public void Calculate()
        {
            double[] prices = GetPrices();
            double[] tmpVals = Utilities.GetXAverages(prices, length);
            tmpVals = Utilities.GetXAverages(tmpVals, length);
            tmpVals = Utilities.GetXAverages(tmpVals, length);

            double[] vals = GetOneDayPctChange(tmpVals);
            SetIndicatorValues(indicatorNames[0], vals);
            CalculateAxisHighLow(vals);
        }

        protected internal double[] GetOneDayPctChange(double[] inVals)
        {
            double[] outVals = new double[inVals.Length];
            for (int j = 1; j < inVals.Length; j++)
            {
                // A move from 200 to 201 gives 0.5. Index 0 has no predecessor and stays 0.
                outVals[j] = 100 * ((inVals[j] -
                    inVals[j - 1]) / inVals[j - 1]);
            }
            return outVals;
        }
    }
    /*
     * trix
     */
}
