/*
 * Builds a running total of volume weighted by where each close sits within its bar's range. A
 * close at the high adds the full volume, a close at the low subtracts it, and a close at the
 * midpoint adds nothing. The total starts at 0 on the first bar.
 */
namespace valrinex.prochart.studies
{
public class VolumeAccumulation : valrinex.prochart.studies.Oscillator
{
    protected internal override void InitializeIndicators()
    {
        SetDefaultName(defaultName);
        AddIndicator(indicatorNames[0]);
    }

    public override void Calculate()
    {
        isValidForTickInterval = false;
        double[] prices = GetPrices();
        double[] volumes = GetVolumes();
        double[] highs = GetHighs();
        double[] lows = GetLows();
        double[] result = new double[prices.Length];
        double prior = 0;
        result[0] = prior;
        {
            int i = 1;
            for (; i < prices.Length; i++)
            {
                double v = 0;
                // A bar with no range contributes 0 instead of dividing by zero.
                if (highs[i] - lows[i] > 0)
                {
                    // Example: high 10, low 8, close 9.5 and volume 1000 give ((1.5 / 2) - 0.5) *
                    // 2 * 1000 = 500.
                    v = ((prices[i] - lows[i]) / (highs[i] - lows[i]) - 0.5) * 2.0 * volumes[i];
                }
                prior += v;
                result[i] = prior;
            }
        }
        CalculateAxisHighLow(result);
        SetIndicatorValues(indicatorNames[0], result);
    }

    public override int GetPreBars()
    {
        return 7;
    }
}
}
