/*
 * Computes a relative momentum index. Like an RSI, but each price is compared with the one mLength
 * bars earlier. Wilder-smoothed averages of the up and down moves are kept, and up / (up + down)
 * is reported as a fraction from 0 to 1. An optional simple average of the result over avgPer bars
 * becomes the second line, and horizontal lines mark 0.7, 0.3 and 0.5. SetLocalParams must run
 * first so length, mLength and avgPer match the properties.
 */
using System;
using valrinex.prochart.ui;
using System.Drawing;
using net.awt;

namespace valrinex.prochart.studies
{
    public class RMI : Oscillator
    {
        public RMI()
        {
        }

        protected override internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddIndicator(indicatorNames[1], 17);
            HorizontalLine[] horizontalLines = new HorizontalLine[] { 
						     new HorizontalLine(this, indicatorNames[2], 0.7, net.awt.Color.black),
						     new HorizontalLine(this, indicatorNames[3], 0.3, net.awt.Color.black),
						     new HorizontalLine(this, indicatorNames[4],     0.5, net.awt.Color.gray) };

            foreach (Indicator hl in horizontalLines)
            {
                AddIndicator(hl);
            }
            // Property defaults: smoothing length 10, momentum distance 3, average period 0 (no
            // average line), and price type 0.
            AddProperty(propertyNames[0], 10);
            AddProperty(propertyNames[1], 3);
            AddProperty(propertyNames[2], 0);
            AddProperty(propertyNames[3], new PriceType(0));
        }

        internal int length = 10;
        internal int mLength = 3;
        internal double buyValue = 25.0;
        internal double sellValue = 75.0;
        internal int avgPer = 0;

        public override void SetLocalParams(String s)
        {
            length = GetIntegerProperty(propertyNames[0]);
            mLength = GetIntegerProperty(propertyNames[1]);
            avgPer = GetIntegerProperty(propertyNames[2]);
            SetPriceType(GetPriceTypeProperty(propertyNames[3]));
        }

        /// <summary>
        /// Pre-bars are the larger of the first computed bar, length + mLength, and avgPer.
        /// </summary>
        public override int GetPreBars()
        {
            return Math.Max(length+mLength, avgPer);
        }

        public override void Calculate()
        {
            double[] newPrices = GetPrices();
            double[] rmiVals = new double[newPrices.Length];
            double[] currUps = new double[newPrices.Length];
            double[] currDowns = new double[newPrices.Length];
            double currUp;
            double currDown;
            double currDiff;
            // Starting at length + mLength makes the seed window's oldest lookback land on index
            // 1, so no read falls below the array start.
            int calcStart = length + mLength;
            for (int i = calcStart; i < newPrices.Length; i++)
            {
                // The first computed bar is seeded with the plain mean of the last length up and
                // down moves; later bars are smoothed from it.
                if (i == calcStart)
                {
                    double sumUp = 0;
                    double sumDown = 0;
                    for (int j = 0; j < length; j++)
                    {
                        int currIndex = i - j;
                        currDiff = newPrices[currIndex] - newPrices[currIndex - mLength];
                        // A rise stays in currDiff with a zero down move, and a fall moves into
                        // currDown with currDiff zeroed. No change counts as an up move of 0.
                        if (currDiff >= 0)
                        {
                            currDown = (0.0);
                        }
                        else
                        {
                            currDown = (-currDiff);
                            currDiff = (0.0);
                        }
                        sumUp += currDiff;
                        sumDown += currDown;
                    }
                    currUps[i] = sumUp / length;
                    currDowns[i] = sumDown / length;
                }
                else
                {
                    currDiff = newPrices[i] - newPrices[i - mLength];
                    if (currDiff >= 0)
                    {
                        currDown = (0.0);
                    }
                    else
                    {
                        currDown = (-currDiff);
                        currDiff = (0.0);
                    }
                    // Wilder smoothing: with length 10, a previous up average of 1.0 and a new up
                    // move of 2.0 give (9 + 2) / 10 = 1.1.
                    currUps[i] = (currUps[i - 1] * (length - 1) + currDiff) / length;
                    currDowns[i] = (currDowns[i - 1] * (length - 1) + currDown) / length;
                }
                // When both averages are zero, as with flat prices, the value is set to 0 instead
                // of dividing by zero.
                if (currUps[i] + currDowns[i] != 0.0)
                {
                    rmiVals[i] = currUps[i] / (currUps[i] + currDowns[i]);
                }
                else
                {
                    rmiVals[i] = 0.0;
                }
            }

            double[] avgs = null;
            // With avgPer at zero, avgs stays null and is what the second indicator receives.
            if (avgPer != 0)
            {
                avgs = Utilities.GetSAverages(rmiVals, avgPer);
            }
            
            SetIndicatorValues(indicatorNames[0], rmiVals);
            SetIndicatorValues(indicatorNames[1], avgs);
            // The axis range comes from the RMI line only, shown with percentage labels and no
            // plain axis labels.
            CalculateAxisHighLow(rmiVals);
            showAxisLabels = false;
            pctLabels = true;
        }

    }
}
