/*
 * Keeps a running total that, on each bar, adds the volume weighted by the close-minus-open move
 * as a fraction of the bar's high-low range.
 */
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    public class AccumDist : Oscillator
    {
        public override void Calculate()
        {
            isValidForTickInterval = false;
            double[] volumes = GetVolumes();
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] prices = GetPrices();
            double[] opens = GetOpens();
            double[] vals = new double[volumes.Length];
            for (int i = 1; i < vals.Length; i++)
            {
                double hi_lo = highs[i] - lows[i];
                // A zero range or zero volume adds nothing and carries the previous total forward,
                // which also avoids dividing by zero. Open 10, price 11, range 2 and volume 500
                // add 250.
                if (hi_lo * volumes[i] > 0)
                {
                    vals[i] = vals[i - 1] + ((prices[i] - opens[i]) /
                        hi_lo) * volumes[i];
                }
                else
                {
                    vals[i] = vals[i - 1];
                }

            }
            CalculateAxisHighLow(vals);
            SetIndicatorValues(indicatorNames[0], vals);
        }

        override protected internal void InitializeIndicators()
        {
            AddIndicator(indicatorNames[0]);
            // SetName is used here, unlike the SetDefaultName call in the other studies.
            SetName(defaultName);
        }
    }

}
