/*
 * Draws bands above and below a linear regression trend, placed a multiple of the standard error
 * of the prices in the channel away from it. The standard error is taken as the population
 * deviation divided by the square root of the count. Calculate calls base.Calculate before reading
 * trendVals and pricesInChannel, and it stores the band offset in the inherited shiftUp and
 * shiftDown fields.
 */
using System;
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    public class StdErrorChannel : LinearRegressionTrend
    {
        internal double widthOfChannel = 4;

        override public String GetName()
        {
            return (defaultName + " (" + widthOfChannel + ")");
        }

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            // Only the two bands, indicatorNames[1] and [2], are registered here.
            AddIndicator(indicatorNames[1], 1);
            AddIndicator(indicatorNames[2], 1);
            AddProperty(propertyNames[0], 4.0);
            AddProperty(propertyNames[1], new PriceType(0));
        }

        public override void SetLocalParams(string s)
        {
            widthOfChannel = GetDoubleProperty(propertyNames[0]);
            SetPriceType(GetPriceTypeProperty(propertyNames[1]));
        }

        override public void Calculate()
        {
            base.Calculate();
            double stderror = GetStandardError(pricesInChannel);
            // With 25 prices and a deviation of 2.0, the standard error is 0.4, and width 4 places
            // each band 1.6 from the trend.
            shiftUp = stderror * widthOfChannel;
            shiftDown = stderror * widthOfChannel;

            double[] chan = new double[trendVals.Length];
            double[] chan2 = new double[trendVals.Length];

            for (int i = 0; i < chan.Length; i++)
            {
                chan[i] = trendVals[i] + shiftUp;
                chan2[i] = trendVals[i] - shiftDown;
            }  // get a set of data ends, for the edges of the channels
            int[] dataEnds = { 0, chan.Length - 1 };

            SetIndicatorValues(indicatorNames[1], chan, dataEnds);
            SetIndicatorValues(indicatorNames[2], chan2, dataEnds);
        }

        public double GetStandardError(double[] yVals)
        {
            double mean = 0.0;
            int j = 0;
            int count = 0;
            for (; j < yVals.Length; j++)
            {
                if (yVals[j] != Double.NegativeInfinity)
                {
                    mean += yVals[j];
                    count++;
                }
            }
            mean /= count;
            double sumSquares = 0.0;
            int i = 0;
            double hold;
            for (; i < yVals.Length; i++)
            {
                // Entries equal to negative infinity are left out of the squared sum.
                if (yVals[i] != Double.NegativeInfinity)
                {
                    hold = yVals[i] - mean;
                    sumSquares += hold * hold;
                }
            }
            // This local holds a square root, the deviation, and dividing it by the square root of
            // the count turns it into the standard error.
            double variance = Math.Sqrt(sumSquares / yVals.Length);
            return variance / Math.Sqrt(yVals.Length);
        }
    }

}
