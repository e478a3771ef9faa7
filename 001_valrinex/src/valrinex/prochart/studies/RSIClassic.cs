/*
 * Computes a relative strength value as the share of gains in the total absolute move over the
 * last length bar-to-bar changes, on a 0 to 1 scale with guide lines at 0.75, 0.25 and 0.5. It can
 * also add a second line, a simple average of that value over avgPer bars. Each bar's window is
 * summed afresh instead of being carried forward from the previous bar.
 */
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     * RSIClassic
     */

    public class RSIClassic : Oscillator
    {

        internal int length = 10;
        internal int avgPer = 0;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddIndicator(indicatorNames[1], 17);
            Indicator[] hlines = {
         new HorizontalLine(this, indicatorNames[2], 0.75, Color.black),
         new HorizontalLine(this, indicatorNames[3], 0.25, Color.black),
         new HorizontalLine(this, indicatorNames[4], 0.5, Color.gray)
      };

            for (int i = 0; i < hlines.Length; i++)
            {
                AddIndicator(hlines[i]);
            }

            AddProperty(propertyNames[0], 10);
            AddProperty(propertyNames[1], 0);
            AddProperty(propertyNames[2], new PriceType(0));
        }

        public override void SetLocalParams(string s)
        {
            length = GetIntegerProperty(propertyNames[0]);
            avgPer = GetIntegerProperty(propertyNames[1]);
            SetPriceType(GetPriceTypeProperty(propertyNames[2]));
        }

        override public void Calculate()
        {
            double[] prices = GetPrices();
            double[] vals = new double[prices.Length];
            double total_gain;
            double total_loss;

            // Starting at length keeps temp - 1 at 0 or above: the oldest change, at j = length -
            // 1, compares bars i - length + 1 and i - length.
            for (int i = length; i < prices.Length; i++)
            {
                total_gain = 0.0;
                total_loss = 0.0;
                double tmp = 0.0;
                for (int j = 0; j < length; j++)
                {
                    int temp = (i - j);

                    double price_change = prices[temp] - prices[temp - 1];
                    // An unchanged price counts as a zero gain, not a loss.
                    if (price_change >= 0.0)
                        tmp = 0.0;
                    else
                    {
                        tmp = -price_change;
                        price_change = 0.0;
                    }
                    total_gain = total_gain + price_change;
                    total_loss = total_loss + tmp;
                }

                double avg_gain = total_gain / length;
                double avg_loss = total_loss / length;
                // Gains totalling 6 and losses totalling 2 over 10 bars give averages of 0.6 and
                // 0.2, so the value is 0.75. A flat window, where both averages are zero, gives 0.
                if (avg_gain + avg_loss != 0)
                {
                    vals[i] = avg_gain / (avg_gain + avg_loss);
                }
                else
                {
                    vals[i] = 0.0;
                }
            }
            double[] avgvals = null;
            // When avgPer is 0, no average is built and avgvals is passed on as null.
            if (avgPer != 0)
            {
                avgvals = new double[vals.Length];
                for (int i = avgPer; i < vals.Length; i++)
                {
                    double sum = 0;
                    // Averages the avgPer values before bar i, so bar i itself is left out. With
                    // avgPer 3 at bar 20, the average covers bars 17, 18 and 19.
                    for (int j = (i - avgPer), k = 0; k < avgPer; j++, k++)
                    {
                        sum += vals[j];
                    }
                    avgvals[i] = sum / avgPer;
                }
            }

            SetIndicatorValues(indicatorNames[0], vals);
            SetIndicatorValues(indicatorNames[1], avgvals);

            CalculateAxisHighLow(vals);

            // Percent labels replace the plain axis labels, in step with the fractional guide
            // levels.
            showAxisLabels = false;
            pctLabels = true;
        }

        public override int GetPreBars()
        {
            // length + 1 bars yield length bar-to-bar changes.
            return length + 1;
        }
    }
    /*
     * RSIClassic
     */
}
