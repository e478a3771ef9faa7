/*
 * Computes a Williams-style percent-range oscillator. For each bar from index length on, it takes
 * the highest high and lowest low over the trailing length bars from Utilities and places the
 * close within that span on a scale from -100 to 0. SetLocalParams reads the lookback from the
 * first property that InitializeIndicators registered, and the axis is pinned to that fixed range.
 */
using System;

namespace valrinex.prochart.studies
{

public class LarryWilliams : valrinex.prochart.studies.Oscillator
{
    internal int length = 10;

    protected internal override void InitializeIndicators()
    {
        SetDefaultName(defaultName);
        AddIndicator(indicatorNames[0]);
        AddProperty(propertyNames[0], 10);
    }

    public override void SetLocalParams(string s)
    {
        length = GetIntegerProperty(propertyNames[0]);
    }

    public override void Calculate()
    {
        isValidForTickInterval = false;
        double[] prices = GetPrices();
        double[] lows = GetLows();
        double[] highs = GetHighs();
        double[] lw = new double[prices.Length];
        {
            // Bars before index length stay 0. Example: highest high 50, lowest low 40 and close
            // 45 give -100 * (5 / 10) = -50, while a close at the high gives 0.
            int i = length;
            for (; i < lw.Length; i++)
            {
                double hh = Utilities.HighestHigh(i, highs, length);
                try
                {
                    double diff = hh - prices[i];
                    double range = hh - Utilities.LowestLow(i, lows, length);
                    // A flat window, where the high equals the low, would divide by zero, so it
                    // reports 0.
                    if (range == 0)
                    {
                        lw[i] = 0;
                    }
                    else
                    {
                        lw[i] = -100 * (diff / range);
                    }
                }
                catch (System.Exception)
                {
                    lw[i] = 0;
                }
            }
        }
        axisLow = -100;
        axisHigh = 0;
        SetIndicatorValues(indicatorNames[0], lw);
    }

    public override double GetAxisHigh()
    {
        return 0;
    }

    public override double GetAxisLow()
    {
        return -100;
    }
}
}
