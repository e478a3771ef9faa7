/*
 * Ultimate oscillator on a 0-to-1 scale. Buying pressure (close minus true low) is summed over
 * three windows and divided by the summed true range over the same windows, and the three ratios
 * are blended with weights 4, 2 and 1. True highs, lows and range come from Utilities, and Sum
 * supplies the window totals.
 */
using System;
using valrinex.prochart.studies;
using net.awt;

namespace valrinex.prochart.studies {
    public class UltimateOscillator : Oscillator {
        internal int avg1 = 7;
        internal int avg2 = 14;
        internal int avg3 = 28;

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            HorizontalLine[] lines = new HorizontalLine[]{
                new HorizontalLine(this, indicatorNames[1], 0.7, Color.black),
                new HorizontalLine(this, indicatorNames[2], 0.3, Color.black),
                new HorizontalLine(this, indicatorNames[3], 0.5, Color.gray)
            };
            foreach (Indicator i in lines) {
                AddIndicator(i);
            }
            AddProperty(propertyNames[0], 7);
            AddProperty(propertyNames[1], 14);
            AddProperty(propertyNames[2], 28);
        }

        public override void SetLocalParams(String s) {
            avg1 = GetIntegerProperty(propertyNames[0]);
            avg2 = GetIntegerProperty(propertyNames[1]);
            avg3 = GetIntegerProperty(propertyNames[2]);
        }

        public override void Calculate() {
            isValidForTickInterval = false;
            double[] prices = GetPrices();
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] trueHighs = Utilities.TrueHighs(prices, highs);
            double[] trueLows = Utilities.TrueLows(prices, lows);
            double[] trueRange = Utilities.TrueRange(trueHighs, trueLows);
            double[] buyingPressures = new double[prices.Length];
            int j = 1;
            for (; j < prices.Length; j++) {
                buyingPressures[j] = prices[j] - trueLows[j];
            }
            double[] results = new double[prices.Length];
            int i = avg3;
            // Starts at avg3 so that the longest window, which reads avg3 values before i, begins
            // at index 0.
            for (; i < prices.Length; i++) {
                double Range1 = Sum(trueRange, i, avg1);
                double Range2 = Sum(trueRange, i, avg2);
                double Range3 = Sum(trueRange, i, avg3);

                // Any zero range sum would cause a division by zero, so the bar is set to 0
                // instead.
                if (Range1 == 0 || Range2 == 0 || Range3 == 0) {
                    results[i] = 0;
                } else {
                    double bp1 = Sum(buyingPressures, i, avg1);
                    double bp2 = Sum(buyingPressures, i, avg2);
                    double bp3 = Sum(buyingPressures, i, avg3);

                    double value1 = bp1 / Range1;
                    double value2 = bp2 / Range2;
                    double value3 = bp3 / Range3;

                    double weightVal1 = 4 * value1;
                    double weightVal2 = 2 * value2;

                    // Example: ratios of 0.6, 0.5 and 0.4 give (2.4 + 1.0 + 0.4) / 7, about 0.543.
                    results[i] = (weightVal1 + weightVal2 + value3) / 7;
                }
            }
            SetIndicatorValues(indicatorNames[0], results);
            CalculateAxisHighLow(results);
            showAxisLabels = false;
            pctLabels = true;
        }

        /// <summary>
        /// Sums the length entries from index - length up to index - 1; arr[index] itself is left
        /// out. Requires index &gt;= length.
        /// </summary>
        private double Sum(double[] arr, int index, int length) {
            double sum = 0;
            for (int i = index - length; i < index; i++) {
                sum += arr[i];
            }
            return sum;
        }

        public override int GetPreBars() {
            return avg3 + avg2;
        }
    }
}
