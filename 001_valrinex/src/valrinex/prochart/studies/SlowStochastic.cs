/*
 * Computes a raw stochastic with FastStochastic.FastKCustom over ungapped price, high and low
 * series. It smooths that with a simple average over dLength, then smooths the result again over
 * slowLength. The two smoothings are the two plotted lines, with guide lines at 0.8, 0.2 and 0.5.
 */
using System;
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     * SlowStochastic
     */

    public class SlowStochastic : Oscillator
    {
        internal int kLength = 10;
        internal int dLength = 10;
        /// <summary>
        /// No property sets this field, so it keeps 3 unless the field is changed directly.
        /// </summary>
        internal int slowLength = 3;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            // The second argument is passed through to AddIndicator as given.
            AddIndicator(indicatorNames[1], 17);
            Indicator[] hlines = {
         new HorizontalLine(this, indicatorNames[2], 0.8, Color.red),
         new HorizontalLine(this, indicatorNames[3], 0.2, Color.blue),
         new HorizontalLine(this, indicatorNames[4], 0.5, Color.gray)
      };

            for (int i = 0; i < hlines.Length; i++)
            {
                AddIndicator(hlines[i]);
            }

            AddProperty(propertyNames[0], 10);
            AddProperty(propertyNames[1], 10);
        }

        public override void SetLocalParams(string s)
        {
            kLength = GetIntegerProperty(propertyNames[0]);
            dLength = GetIntegerProperty(propertyNames[1]);
        }

        public override void Calculate()
        {
            double[] prices = dataHandler.GetUnGappedPrices();
            double[] highs = dataHandler.GetUnGappedHighs();
            double[] lows = dataHandler.GetUnGappedLows();

            double[] kvals = FastStochastic.FastKCustom(prices, highs, lows, kLength);
            double[] dvals = Utilities.GetSAverages(kvals, dLength);
            // This is the second smoothing, applied to dvals and not to the raw values.
            double[] slow_dvals = Utilities.GetSAverages(dvals, slowLength);

            SetIndicatorValues(indicatorNames[0], dvals);
            SetIndicatorValues(indicatorNames[1], slow_dvals);

            CalculateAxisHighLow(slow_dvals);

            // Labels are switched from plain axis values to percent labels after each calculation,
            // in step with the fractional guide levels.
            showAxisLabels = false;
            pctLabels = true;
        }

        public override int GetPreBars()
        {
            // Requests enough history for %K and both averages to fill.
            return kLength + dLength + slowLength;
        }
    }
    /*
     * SlowStochastic
     */
}
