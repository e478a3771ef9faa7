/*
 * Measures how well a straight line fits the last length prices by treating bar positions as x and
 * prices as y and squaring their correlation, which gives a value from 0 to 1. Calculate fills the
 * shared xVals and xyVals arrays first, because GetWindowCoVariance reads them as fields, then
 * walks each window. The mean, variance and covariance helpers all cover indices start - length +
 * 1 through start.
 */
using System;

namespace valrinex.prochart.studies
{

public class RSquared : valrinex.prochart.studies.Oscillator
{
    internal int length = 14;

    /// <summary>
    /// Holds the bar positions 0, 1, 2 and so on, rebuilt by each Calculate.
    /// </summary>
    internal double[] xVals = null;

    /// <summary>
    /// Holds price times bar position, so the window mean of this array is the mean of x*y that the
    /// covariance uses.
    /// </summary>
    internal double[] xyVals = null;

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
        xVals = new double[prices.Length];
        xyVals = new double[prices.Length];
        {
            int i = 0;
            for (; i < prices.Length; i++)
            {
                xVals[i] = i;
                xyVals[i] = prices[i] * i;
            }
        }
        double[] rsquared = new double[prices.Length];
        // Any length consecutive integers have the same variance, so one window serves every bar.
        // For length 14, positions 1 to 14 give a sample variance of 14 * 15 / 12 = 17.5.
        double xVariance = GetWindowVariance(xVals, length);
        {
            int i = length;
            while (i < rsquared.Length)
            {
                try
                {
                    double coVariance = GetWindowCoVariance(prices, i);
                    double yVariance = GetWindowVariance(prices, i);
                    double rsqrd = 0;
                    if (xVariance * yVariance != 0.00000)
                    {
                        if (xVariance == 0 || yVariance == 0)
                            rsqrd = 0;
                        else
                            rsqrd = coVariance * coVariance / (xVariance * yVariance);
                    }
                    // Values above 1, which only rounding gives for a perfect fit, are reported as
                    // 1, which keeps the output inside the fixed 0 to 1 axis.
                    if (rsqrd > 1)
                        rsqrd = 1;
                    rsquared[i] = rsqrd;
                }
                catch (System.Exception)
                {
                    rsquared[i] = System.Double.NegativeInfinity;
                }
                i++;
            }
        }
        SetIndicatorValues(indicatorNames[0], rsquared);
        axisHigh = 1.0;
        axisLow = 0.0;
    }

    public override double GetAxisHigh()
    {
        return 1.0;
    }

    public override double GetAxisLow()
    {
        return 0.0;
    }

    private double GetWindowVariance(double[] yVals, int start)
    {
        double std = GetWindowStandardDeviation(yVals, start);
        return std * std;
    }

    private double GetWindowCoVariance(double[] yVals, int start)
    {
        double xMean = GetWindowMean(xVals, start);
        double yMean = GetWindowMean(yVals, start);
        double xyMean = GetWindowMean(xyVals, start);
        // Covariance is the mean of the products minus the product of the means, over the same
        // window as the means, rescaled to the sample divisor that the variances use.
        return (xyMean - xMean * yMean) * length / (length - 1);
    }

    private double GetWindowMean(double[] yVals, int start)
    {
        double sum = 0;
        {
            int j = start - length + 1;
            int i = 0;
            for (; i < length; i++, j++)
            {
                sum += yVals[j];
            }
        }
        sum /= length;
        return sum;
    }

    private double GetWindowStandardDeviation(double[] yVals, int start)
    {
        double mean = GetWindowMean(yVals, start);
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
        // Sample variance: it divides by length - 1.
        return System.Math.Sqrt(sum / (length - 1));
    }
}
}
