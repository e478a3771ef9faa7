/*
 * Builds bullish and bearish pressure percentages for each bar from the close, the period's lowest
 * low and highest high, and the open from periods - 1 bars back. It smooths each series with
 * Utilities.GetXAverages over five times the period and plots their difference, with a blue zero
 * line as the reference.
 * GetPreBars requests the same five-times-period history that the smoothing window uses.
 */
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     * Repulse
     */
    public class Repulse : Oscillator
    {
        internal int periods = 5;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddIndicator(new HorizontalLine(this, indicatorNames[1],
                0.0, Color.blue));
            AddProperty(propertyNames[0], 5);
        }

        public override void SetLocalParams(string s)
        {
            periods = GetIntegerProperty(propertyNames[0]);

        }

        public override int GetPreBars()
        {
            // Matches the periods * 5 smoothing length used in Calculate.
            return periods * 5;
        }

        override public void Calculate()
        {
            double[] lows = GetLows();
            double[] highs = GetHighs();
            double[] closes = GetPrices();
            double[] opens = GetOpens();

            double[] hla = new double[lows.Length];
            double[] hha = new double[highs.Length];

            for (int i = periods; i < lows.Length; i++)
            {
                hla[i] = Utilities.LowestLow(lows, periods, i);
                hha[i] = Utilities.HighestHigh(highs, periods, i);
            }

            double[] bvals = new double[closes.Length];
            double[] svals = new double[closes.Length];
            // Starting at periods keeps the open index i - (periods - 1) at 1 or above. With
            // periods 5, close 100, lowest low 98, highest high 102 and the open four bars back at
            // 99, the bull value is 100 * (300 - 196 - 99) / 100 = 5 and the bear value is 100 *
            // (99 + 204 - 300) / 100 = 3.
            for (int i = periods; i < closes.Length; i++)
            {
                bvals[i] = 100.0 * (3.0 * closes[i] - 2.0 * hla[i] -
                    opens[i - (periods - 1)]) / closes[i];
                svals[i] = 100.0 * (opens[i - (periods - 1)] + 2.0 * hha[i] - 3 * closes[i]) / closes[i];
            }

            double[] bUses = Utilities.GetXAverages(bvals, periods * 5);
            double[] sUses = Utilities.GetXAverages(svals, periods * 5);

            double[] vals = new double[closes.Length];
            // Loops over the smoothed array's length but writes into an array sized to the closes.
            for (int i = 0; i < bUses.Length; i++)
            {
                vals[i] = bUses[i] - sUses[i];
            }
            SetIndicatorValues(indicatorNames[0], vals);
            CalculateAxisHighLow(vals);
        }

    }
    /*
     * Repulse
     */

}
