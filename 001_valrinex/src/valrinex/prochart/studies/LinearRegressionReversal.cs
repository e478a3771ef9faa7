/*
 * Fits a rolling regression value over windowSize bars with Utilities.RegressionValue and turns
 * the bar-to-bar direction of that value into a step line. The line is drawn in blue, at width 2
 * and style 5, on a fixed axis from -1 to 1.
 */
using System.Runtime.CompilerServices;
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     * LinearRegressionReversal: an oscillator that returns 1.0 or -1.0 depending
     * on whether or not a calc is greater than the last in a linear regression 
     * calc
     */
    public class LinearRegressionReversal : Oscillator
    {

        internal int windowSize = 14;

        public override int GetPreBars()
        {
            // One bar beyond the window, so the first regression value has a predecessor to
            // compare with.
            return (windowSize + 1);
        }
        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);

            Indicator ind = new Indicator(this, indicatorNames[0]);
            ind.SetStyle(Indicator.STEP);
            ind.SetLineWidth(2);
            ind.SetColor(Color.blue);
            AddIndicator(ind);
            AddProperty(propertyNames[0], 14);
            AddProperty(propertyNames[1], new PriceType(0));
        }

        public override void SetLocalParams(string s)
        {
            windowSize = GetIntegerProperty(propertyNames[0]);
            SetPriceType(GetPriceTypeProperty(propertyNames[1]));
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        override public void Calculate()
        {
            SetIndicatorValues(indicatorNames[0], GetReversalValues());
            // The axis is set to fixed bounds instead of being computed from the values, since
            // these take only the levels -1 and 1, plus 0 at bar 0.
            axisHigh = 1.0;
            axisLow = -1.0;
        }

        protected internal double[] GetReversalValues()
        {
            double[] prices = GetPrices();
            double[] tmpVals1 = new double[prices.Length];
            // Regression values before windowSize stay 0.
            for (int i = windowSize; i < tmpVals1.Length; i++)
            {
                tmpVals1[i] = Utilities.RegressionValue(prices, i, windowSize, 0.0);
            }
            double[] retVals = new double[tmpVals1.Length];
            for (int i = 1; i < tmpVals1.Length; i++)
            {
                // A rise gives 1.0, while no change or a fall gives -1.0. Bars 1 through
                // windowSize - 1 compare two zeros and so read -1.0. Bar windowSize compares
                // against the 0 left before it, so it reads 1.0 whenever its regression value is
                // positive.
                if ((tmpVals1[i] - tmpVals1[i - 1]) > 0.0)
                {
                    retVals[i] = 1.0;
                }
                else
                {
                    retVals[i] = -1.0;
                }
            }
            return retVals;
        }
    }

}
