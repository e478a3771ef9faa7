/*
 * Measures volatility as the sample standard deviation of one-bar log returns over a trailing
 * window of length bars, scaled by 100 and by the square root of the display count. Calculate
 * builds the return series, then GetWindowStandardDeviation walks each window, and the axis is
 * fitted to the results.
 */
using System;

namespace valrinex.prochart.studies
{

public class HistoricalVolatility : valrinex.prochart.studies.Oscillator
{
    internal int length = 20;

    protected internal override void InitializeIndicators()
    {
        SetDefaultName(defaultName);
        AddIndicator(indicatorNames[0]);
        AddProperty(propertyNames[0], 20);
    }

    public override void SetLocalParams(string s)
    {
        length = GetIntegerProperty(propertyNames[0]);
    }

    public override void Calculate()
    {
        double[] prices = dataHandler.GetUnGappedPrices();
        int dataCount = dataHandler.GetDisplayCount();
        double[] logReturns = new double[prices.Length];
        {
            // logReturns[0] stays 0 because the first bar has no predecessor. A zero or negative
            // price makes Log return infinity or NaN.
            int i = 1;
            for (; i < prices.Length; i++)
            {
                logReturns[i] = System.Math.Log(prices[i] / prices[i - 1]);
            }
        }
        double[] vols = new double[logReturns.Length];
        double scale = System.Math.Sqrt(dataCount);
        {
            // Starting at length + 1 keeps every window, indices i - length + 1 through i, clear
            // of the empty first return. This is why GetPreBars reports length + 1.
            for (int i = length + 1; i < logReturns.Length; i++)
            {
                vols[i] = GetWindowStandardDeviation(logReturns, i) * scale * 100;
            }
        }
        SetIndicatorValues(indicatorNames[0], vols);
        CalculateAxisHighLow(vols);
    }

    public override int GetPreBars()
    {
        return length + 1;
    }

    private double GetWindowStandardDeviation(double[] yVals, int start)
    {
        double mean = 0;
        {
            int j = start - length + 1;
            int i = 0;
            for (; i < length; i++, j++)
            {
                mean += yVals[j];
            }
        }
        mean /= length;
        double sum = 0;
        {
            int j = start - length + 1;
            int i = 0;
            for (; i < length; i++, j++)
            {
                double diff = yVals[j] - mean;
                sum += diff * diff;
            }
        }
        // Dividing by length - 1 gives the sample estimate. A length of 1 gives 0 / 0, which is
        // NaN.
        return System.Math.Sqrt(sum / (length - 1));
    }
}
}
