/*
 * Plots two lines against a price average over length bars from Utilities.GetXAverages: the high
 * minus the average and the low minus the average. The single length property controls both lines.
 */
using net.awt;

namespace valrinex.prochart.studies
{
    using valrinex.prochart;

    /*
      ElderRay
    */


    public class ElderRay : Oscillator
    {
        internal int length = 13;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddIndicator(indicatorNames[1]);
            AddProperty(propertyNames[0], 13);
        }

        public override void SetLocalParams(string s)
        {
            length = GetIntegerProperty(propertyNames[0]);
        }

        override public void Calculate()
        {
            double[] prices = GetPrices();
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] emas = Utilities.GetXAverages(prices, length);
            double[] bvals = new double[highs.Length];
            // A high of 52, a low of 49 and an average of 50 give 2 on the first line and -1 on
            // the second.
            for (int i = 0; i < bvals.Length; i++)
            {
                bvals[i] = highs[i] - emas[i];
            }

            double[] svals = new double[highs.Length];
            for (int i = 0; i < svals.Length; i++)
            {
                svals[i] = lows[i] - emas[i];
            }

            SetIndicatorValues(indicatorNames[0], bvals);
            SetIndicatorValues(indicatorNames[1], svals);

            // The axis range is computed from the high-minus-average series.
            CalculateAxisHighLow(bvals);
        }

    }

}
