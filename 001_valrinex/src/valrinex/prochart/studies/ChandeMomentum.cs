/*
 * Computes a momentum oscillator from -100 to 100. Each bar's price change is split into an up
 * part and a down part, both parts are summed over the trailing length bars, and the result is
 * their difference divided by their total, times 100.
 */
using System;

namespace valrinex.prochart.studies
{
public class ChandeMomentum : valrinex.prochart.studies.Oscillator
{
    internal int length = 14;

    protected internal override void InitializeIndicators()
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

    public override void Calculate()
    {
        double[] prices = GetPrices();
        double[] upMomentum = new double[prices.Length];
        double[] downMomentum = new double[prices.Length];
        {
            int i = 1;
            // A zero change lands in the else branch and adds 0 to both sides.
            for (; i < prices.Length; i++)
            {
                double diff = prices[i] - prices[i - 1];
                if (diff > 0)
                {
                    upMomentum[i] = diff;
                    downMomentum[i] = 0;
                }
                else
                {
                    upMomentum[i] = 0;
                    downMomentum[i] = -diff;
                }
            }
        }
        double[] up = new double[upMomentum.Length];
        double[] down = new double[downMomentum.Length];
        {
            // Each sum covers indices i - length + 1 through i. The first window, at i = length,
            // covers changes 1 through length, and bars before it stay 0.
            int i = length;
            for (; i < up.Length; i++)
            {
                {
                    int j = 0;
                    for (; j < length; j++)
                    {
                        up[i] += upMomentum[(i - j)];
                        down[i] += downMomentum[(i - j)];
                    }
                }
            }
        }
        double[] result = new double[up.Length];
        {
            int i = length;
            while (i < result.Length)
            {
                try
                {
                    // Example: an up sum of 6 and a down sum of 2 give (6 - 2) / (6 + 2) * 100 =
                    // 50. All gains give 100 and all losses give -100.
                    result[i] = (up[i] + down[i]) == 0 ? Double.NegativeInfinity : (up[i] - down[i]) / (up[i] + down[i]) * 100.0;
                }
                catch (System.Exception)
                {
                    result[i] = Double.NegativeInfinity;
                }
                i++;
            }
        }
        SetIndicatorValues(indicatorNames[0], result);
        axisLow = -100;
        axisHigh = 100;
    }
}
}
