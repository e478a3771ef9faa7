/*
 * Computes money flow. Each bar's close position within its high-low range, from -1 at the low to
 * +1 at the high, weights that bar's volume. These weighted volumes are summed over length bars
 * and divided by the total volume over the same bars.
 */
using System;
using valrinex.prochart.ui;
using net.awt;

namespace valrinex.prochart.studies
{
    public class ChaikinMoneyFlow : Oscillator
    {
        public ChaikinMoneyFlow()
        {
        }

        protected override internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 21);
        }

        internal int length = 21;

        public override void SetLocalParams(String s)
        {
            length = GetIntegerProperty(propertyNames[0]);
        }

        public override void Calculate()
        {
            isValidForTickInterval = false;
            double[] vols = GetVolumes();
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] closes = GetPrices();
            double[] ads = new double[vols.Length];
            for (int i = 0; i < ads.Length; i++)
            {
                double dist = highs[i] - lows[i];
                double vol = vols[i];
                // Example: high 10, low 8 and close 9.5 give (1.5 - 0.5) / 2 = 0.5, so half the
                // bar's volume counts as inflow.
                double mult = dist == 0 ? 0.0 : ((closes[i] - lows[i]) - (highs[i] - closes[i])) / dist;

                ads[i] = mult * vol;
            }
            double[] yvals = new double[ads.Length];
            // The window is the length bars before i (i - 1 back to i - length), so bar i itself
            // is excluded. Bars below length, and windows with zero total volume, stay zero.
            for (int i = length; i < ads.Length; i++)
            {
                double currVol = 0.0;
                double currAD = 0.0;
                for (int j = 0; j < length; j++)
                {
                    currVol += vols[i - j - 1];
                    currAD += ads[i - j - 1];
                }
                if (currVol != 0)
                    yvals[i] = currAD / currVol;
            }
            CalculateAxisHighLow(yvals);
            SetIndicatorValues(indicatorNames[0], yvals);
        }
    }
}
