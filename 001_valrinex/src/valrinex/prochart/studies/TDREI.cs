/*
 * Computes a range expansion index bounded by -100 and 100. For each bar, the two-bar changes of
 * the high and the low go into a numerator only when a condition on earlier highs, lows and prices
 * holds, while their absolute values always go into the denominator. Both are summed over length
 * bars, and 100 times their ratio is the result. Reference lines at 45 and -45 are added after the
 * main line.
 */
using System;
using valrinex.prochart.ui;
using valrinex.prochart;
using System.Drawing;
using net.awt;

namespace valrinex.prochart.studies
{
    public class TDREI : Oscillator
    {
        public TDREI()
        {
        }

        protected override internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            Indicator[] horizontalLines = new Indicator[]
            {
                new HorizontalLine(this, indicatorNames[1], 45.0, net.awt.Color.red),
                new HorizontalLine(this, indicatorNames[2], -45.0, net.awt.Color.red)
            };
            foreach (Indicator hl in horizontalLines)
            {
                AddIndicator(hl);
            }

            AddProperty(propertyNames[0], 6);
        }

        internal int length = 6;

        public override void SetLocalParams(String s)
        {
            length = GetIntegerProperty(propertyNames[0]);
        }

        public override void Calculate()
        {
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] prices = GetPrices();
            double[] diffPosHighs = new double[highs.Length];
            double[] diffPosLows = new double[lows.Length];

            // Two-bar differences start at index 2; earlier entries stay zero.
            for (int i = 2; i < highs.Length; i++)
            {
                diffPosHighs[i] = highs[i] - highs[i - 2];
                diffPosLows[i] = lows[i] - lows[i - 2];
            }
            double[] num = new double[prices.Length];
            double[] den = new double[prices.Length];
            // Starts at 8 because cond1 and cond3 read prices[i - 8]; earlier bars keep a
            // numerator and denominator of zero.
            for (int i = 8; i < prices.Length; i++)
            {
                var cond0 = highs[i] >= lows[i - 5] || highs[i] >= lows[i - 6];
                var cond1 = highs[i - 2] >= prices[i - 7] || highs[i - 2] >= prices[i - 8];
                var cond2 = lows[i] <= highs[i - 5] || lows[i] <= highs[i - 6];
                var cond3 = lows[i - 2] <= prices[i - 7] || lows[i - 2] <= prices[i - 8];
                // The ternary is equivalent to cond2 || cond3, so a bar counts when (cond0 or
                // cond1) and (cond2 or cond3).
                var cond4 = (cond0 || cond1) && (cond2 ? true : cond3);
                if (cond4)
                    num[i] = diffPosHighs[i] + diffPosLows[i];
                else
                    num[i] = 0.0;
                den[i] = Math.Abs(diffPosHighs[i]) + Math.Abs(diffPosLows[i]);
            }
            double[] yvals = new double[prices.Length];
            // Sums bars i - length + 1 through i. A zero denominator leaves 0. Example: numerator
            // sum 3 over denominator sum 5 gives 60.
            for (int i = length; i < yvals.Length; i++)
            {
                double numSums = 0.0;
                double denSums = 0.0;
                for (int j = 0; j < length; j++)
                {
                    numSums += num[i - j];
                    denSums += den[i - j];
                }
                if (denSums != 0)
                    yvals[i] = 100.0 * numSums / denSums;
            }
            SetIndicatorValues(indicatorNames[0], yvals);
            CalculateAxisHighLow(yvals);
        }

        /// <summary>
        /// The condition lookbacks need 8 bars, and the sum then spans length bars from there, so length plus 7 bars are required.
        /// </summary>
        public override int GetPreBars()
        {
            return length + 7;
        }
    }
}
