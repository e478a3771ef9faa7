/*
 * Computes a stochastic momentum index. For each bar, it takes the price's distance from the
 * midpoint of the highest high and lowest low over lookbackPeriods, and that high-low range
 * itself. Both are smoothed twice with GetXAverages, and twice their ratio is plotted on a fixed
 * -0.9 to 0.9 axis. A signal line is a further GetXAverages of the result over signalLinePeriods,
 * and horizontal lines sit at 0.4 and -0.4. Smi also switches the axis to percentage labels, so
 * calling it changes display state as well as returning values.
 */
using System;
using valrinex.prochart.ui;
using net.awt;
using System.Drawing;

namespace valrinex.prochart.studies
{
    public class StochasticMomentumIndex : Oscillator
    {
        public StochasticMomentumIndex()
        {
        }

        protected override internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddIndicator(indicatorNames[1], 17);
            HorizontalLine[] horizontalLines = new HorizontalLine[] { 
						     new HorizontalLine(this, indicatorNames[2], 0.4, net.awt.Color.red),
						     new HorizontalLine(this, indicatorNames[3], -0.4, net.awt.Color.blue) };
            foreach (Indicator hl in horizontalLines)
            {
                AddIndicator(hl);
            }
            AddProperty(propertyNames[0], 5);
            AddProperty(propertyNames[1], 3);
            AddProperty(propertyNames[2], 3);
            AddProperty(propertyNames[3], 3);
        }

        internal int lookbackPeriods = 5;
        internal int smoothingPeriods = 3;
        internal int doubleSmoothingPeriods = 3;
        internal int signalLinePeriods = 3;

        public override void SetLocalParams(String s)
        {
            lookbackPeriods = GetIntegerProperty(propertyNames[0]);
            smoothingPeriods = GetIntegerProperty(propertyNames[1]);
            doubleSmoothingPeriods = GetIntegerProperty(propertyNames[2]);
            signalLinePeriods = GetIntegerProperty(propertyNames[3]);
        }

        public override void Calculate()
        {
            double[] pVals = GetPrices();
            double[] hVals = GetHighs();
            double[] lVals = GetLows();
            double[] smiVals = Smi(pVals, hVals, lVals);
            double[] yVals1 = Utilities.GetXAverages(smiVals, signalLinePeriods);
            SetIndicatorValues(indicatorNames[0], smiVals);
            SetIndicatorValues(indicatorNames[1], yVals1);
            // The axis is fixed rather than computed from the data, so values beyond ±0.9 fall
            // outside the visible range.
            axisHigh = (0.9);
            axisLow = (-0.9);

        }

        public override int GetPreBars()
        {
            return Math.Max(lookbackPeriods, smoothingPeriods);
        }

        private double[] Smi(double[] prices, double[] highs, double[] lows)
        {
            double[] yValues1 = new double[prices.Length];
            double[] yValues2 = new double[prices.Length];
            // Bars before lookbackPeriods stay zero in both series.
            for (int i = lookbackPeriods; i < prices.Length; i++)
            {
                double ll = Utilities.LowestLow(lows, lookbackPeriods, i);
                double hh = Utilities.HighestHigh(highs, lookbackPeriods, i);
                yValues2[i] = hh - ll;
                // Example: highest high 12, lowest low 8 and price 11 give a distance of 11 - 10 =
                // 1 over a range of 4, so the unsmoothed index is 2 × 1 / 4 = 0.5. A price at
                // either extreme gives ±1.
                yValues1[i] = (prices[i] - 0.5 * (hh + ll));
            }
            // Numerator and denominator get the same two smoothing passes, first over
            // smoothingPeriods and then over doubleSmoothingPeriods, so their ratio stays on the
            // same scale.
            yValues1 = Utilities.GetXAverages(yValues1, smoothingPeriods);
            yValues2 = Utilities.GetXAverages(yValues2, smoothingPeriods);
            yValues1 = Utilities.GetXAverages(yValues1, doubleSmoothingPeriods);
            yValues2 = Utilities.GetXAverages(yValues2, doubleSmoothingPeriods);
            double[] smi1 = new double[yValues1.Length];
            for (int i = lookbackPeriods; i < smi1.Length; i++)
            {
                smi1[i] = 2 * (yValues1[i] / yValues2[i]);
            }
            showAxisLabels = false;
            pctLabels = true;
            return smi1;
        }
    }
}
