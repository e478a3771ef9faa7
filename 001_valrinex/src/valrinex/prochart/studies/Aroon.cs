/*
 * Computes Aroon up and down lines on a 0 to 1 scale from highs and lows over a lookback of length
 * bars, and adds fixed reference lines at 0.7, 0.3 and 0.5. Calculate stores both lines and pins
 * the axis to 0 to 1 with percentage labels instead of deriving it from the data.
 */
using System;
using valrinex.prochart.ui;
using System.Drawing;
using net.awt;

namespace valrinex.prochart.studies
{
    public class Aroon : Oscillator
    {
        public Aroon()
        {
        }

        /// <summary>
        /// Indicators are added in array order, reference lines first; Calculate addresses the two
        /// data lines by indicatorNames[0] and [1].
        /// </summary>
        protected override internal void InitializeIndicators()
        {
            Indicator[] indicators = new Indicator[]
            {
                new HorizontalLine(this, indicatorNames[2], 0.7, net.awt.Color.black),
                new HorizontalLine(this, indicatorNames[3], 0.3, net.awt.Color.black),
                new HorizontalLine(this, indicatorNames[4], 0.5, net.awt.Color.gray),
                new Indicator(this, indicatorNames[0], net.awt.Color.black),
                new Indicator(this, indicatorNames[1], net.awt.Color.red)
            };
            foreach (Indicator indicator in indicators)
            {
                AddIndicator(indicator);
            }


            AddProperty(propertyNames[0], 25);
            SetDefaultName(defaultName);
        }

        internal int length = 25;

        public override void SetLocalParams(String s)
        {
            length = GetIntegerProperty(propertyNames[0]);
        }

        public override void Calculate()
        {
            double[] upVals = GetAroonUp(GetHighs());
            double[] downVals = GetAroonDown(GetLows());

            SetIndicatorValues(indicatorNames[0], upVals);
            SetIndicatorValues(indicatorNames[1], downVals);

            showAxisLabels = false;
            pctLabels = true;
            axisLow = 0.0;
            axisHigh = 1.0;
        }

        /// <summary>
        /// For each bar from length on, scans the length bars before i (i - 1 back to i - length,
        /// not bar i) for the highest high, and ties move the pick to the older bar. The value is
        /// (length - bars back) / length. With length 25, a highest high 5 bars back gives 20 / 25
        /// = 0.8, and one at i - length gives 0. Bars before length stay zero.
        /// </summary>
        protected internal double[] GetAroonUp(double[] highs)
        {
            double[] newVals = new double[highs.Length];
            for (int i = length; i < highs.Length; i++)
            {
                int currNum = 1;
                double currMaxVal = highs[i - currNum];
                for (int j = 2; j <= length; j++)
                {
                    if (highs[i - j] >= currMaxVal)
                    {
                        currMaxVal = highs[i - j];
                        currNum = j;
                    }
                }
                newVals[i] = ((double)length - currNum) / length;
            }
            return newVals;
        }

        /// <summary>
        /// Mirror of GetAroonUp for the lowest low; ties again favour the older bar.
        /// </summary>
        protected internal double[] GetAroonDown(double[] lows)
        {
            double[] newVals = new double[lows.Length];
            for (int i = length; i < lows.Length; i++)
            {
                int currNum = 1;
                double currMinVal = lows[i - currNum];
                for (int j = 2; j <= length; j++)
                {
                    if (lows[i - j] <= currMinVal)
                    {
                        currMinVal = lows[i - j];
                        currNum = j;
                    }
                }
                newVals[i] = ((double)length - currNum) / length;
            }
            return newVals;
        }
    }
}
