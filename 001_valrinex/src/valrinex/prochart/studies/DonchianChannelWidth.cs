/*
 * Plots the width of a price channel: for each bar from length on, the highest high minus the
 * lowest low that Utilities finds over length bars. Bars before length stay 0 in both arrays and
 * so give a width of 0.
 */
using System;
using valrinex.prochart.studies;

namespace valrinex.prochart.studies {
    public class DonchianChannelWidth : Oscillator {
        internal int length = 20;

        public override void Calculate() {
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] highVals = new double[highs.Length];
            int i = length;
            for (; i < highVals.Length; i++) {
                highVals[i] = Utilities.HighestHigh(highs,
                        length, i);
            }
            double[] lowVals = new double[lows.Length];
            int j = length;
            for (; j < lowVals.Length; j++) {
                lowVals[j] = Utilities.LowestLow(lows,
                    length, j);
            }
            double[] difVals = new double[lowVals.Length];
            for (int k = 0; k < difVals.Length; k++) {
                // Example: a highest high of 110 and a lowest low of 95 give a width of 15.
                difVals[k] = highVals[k] - lowVals[k];
            }
            SetIndicatorValues(indicatorNames[0], difVals);
            CalculateAxisHighLow(difVals);
        }

        public override void SetLocalParams(String s) {
            // Only one property is read, the length, which InitializeIndicators sets to 20 by
            // default.
            length = GetIntegerProperty(propertyNames[0]);
        }

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 20);
        }
    }
}
