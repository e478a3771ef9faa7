/*
 * Draws two lines parallel to a linear regression trend, placed above and below it by a multiple
 * of the standard deviation of the prices in the channel. Calculate calls base.Calculate before
 * reading trendVals and pricesInChannel. It stores the band offset in the inherited shiftUp and
 * shiftDown fields and then fills the two band series.
 */
using System;
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    public class StdDevChannel : LinearRegressionTrend
    {
        internal double widthOfChannel = 2;

        override public String GetName()
        {
            return (defaultName + " (" + widthOfChannel + ")");
        }

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            // Only the upper and lower bands, indicatorNames[1] and [2], are registered here.
            AddIndicator(indicatorNames[1], 0);
            AddIndicator(indicatorNames[2], 0);
            AddProperty(propertyNames[0], 2.0);
            AddProperty(propertyNames[1], new PriceType(0));
        }

        public override void SetLocalParams(string s)
        {
            widthOfChannel = GetDoubleProperty(propertyNames[0]);
            Console.WriteLine("width:" + widthOfChannel + ", " +
                propertyNames[0]);
            SetPriceType(GetPriceTypeProperty(propertyNames[1]));
        }

        override public void Calculate()
        {
            base.Calculate();
            double stddev = GetStandardDeviation(pricesInChannel);
            // A deviation of 1.5 with width 2 places each band 3.0 from the trend line.
            shiftUp = stddev * widthOfChannel;
            shiftDown = stddev * widthOfChannel;
            double[] chan = new double[trendVals.Length];
            double[] chan2 = new double[trendVals.Length];

            for (int i = 0; i < chan.Length; i++)
            {
                chan[i] = trendVals[i] + shiftUp;
                chan2[i] = trendVals[i] - shiftDown;
            }  // set up edge labels for special case 
            int[] dataEnds = { 0, chan.Length - 1 };

            SetIndicatorValues(indicatorNames[1], chan, dataEnds);
            SetIndicatorValues(indicatorNames[2], chan2, dataEnds);
        }

        public double GetStandardDeviation(double[] yVals)
        {
            double mean = 0.0;
            int j = 0;
            int n = 0;
            for (; j < yVals.Length; j++)
            {
                if (yVals[j] != Double.NegativeInfinity)
                {
                    mean += yVals[j];
                    n++;
                }
            }
            mean /= n;
            double sumSquares = 0.0;
            for (int i = 0; i < yVals.Length; i++)
            {
                // Entries equal to negative infinity are left out of the squared sum. Dividing by
                // the count of the other entries gives the population form of the deviation, not the sample form.
                if (yVals[i] != Double.NegativeInfinity)
                {
                    double hold = yVals[i] - mean;
                    sumSquares += hold * hold;
                }
            }
            return Math.Sqrt(sumSquares / n);
        }

    }
}
