/*
 * Builds a running accumulation line in which each bar adds its volume weighted by how far the
 * close moved from the open, measured against the bar's high-low range. It then plots the fast
 * exponential average of that line minus the slow one.
 */
using System;
using valrinex.prochart.studies;

namespace valrinex.prochart.studies {
    public class ChaikinOscillator : Oscillator {
        internal int fastLength = 5;
        internal int slowLength = 10;

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 5);
            AddProperty(propertyNames[1], 10);
        }

        public override void SetLocalParams(String s) {
            fastLength = GetIntegerProperty(propertyNames[0]);
            slowLength = GetIntegerProperty(propertyNames[1]);

        }

        public override int GetPreBars() {
            return Math.Max(fastLength, slowLength);
        }

        public override void Calculate() {
            isValidForTickInterval = false;
            double[] volumes = GetVolumes();
            double[] highs = GetHighs();
            double[] lows = GetLows();
            double[] prices = GetPrices();
            double[] opens = GetOpens();
            double[] ADLine = new double[volumes.Length];

            // Bar 0 has no predecessor and stays 0.
            int i = 1;
            for (; i < ADLine.Length; i++) {
                double hml = highs[i] - lows[i];
                if (hml * volumes[i] > 0) {
                    // Example: high 12, low 10, open 10.5, close 11.5 and volume 1000 add (1.0 /
                    // 2) * 1000 = 500. A zero range or zero volume makes the product non-positive,
                    // so the line carries over unchanged and no division by zero happens.
                    ADLine[i] = ADLine[i - 1] + (prices[i] - opens[i]) / hml * volumes[i];
                } else {
                    ADLine[i] = ADLine[i - 1];
                }
            }
            double[] fastMA = Utilities.GetXAverages(ADLine, fastLength);
            double[] slowMA = Utilities.GetXAverages(ADLine, slowLength);
            double[] results = new double[ADLine.Length];
            // The result is positive when the fast average is above the slow one, that is, when
            // the accumulation line has been rising lately.
            for (int j = 0; j < results.Length; j++) {
                results[j] = fastMA[j] - slowMA[j];
            }
            CalculateAxisHighLow(results);
            SetIndicatorValues(indicatorNames[0], results);
        }
    }
}
