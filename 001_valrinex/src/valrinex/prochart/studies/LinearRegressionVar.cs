/*
 * Adds two bands around the regression line that LinearRegressionTrend computes, each placed at a
 * fraction of the largest distance between any price in the channel and the line. base.Calculate
 * must run first, because it supplies the intercept, slope, pricesInChannel, trendVals and
 * drawIndexes used here.
 */
using System;

namespace valrinex.prochart.studies {
    public class LinearRegressionVar : LinearRegressionTrend {
        internal double widthOfChannel = 1.0;

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0], 2);
            AddIndicator(indicatorNames[1], 2);
            AddIndicator(indicatorNames[2], 2);
            AddProperty(propertyNames[0], 100.0);
            AddProperty(propertyNames[1], new PriceType(PriceType.CLOSE_PRICETYPE));
        }

        public override void SetLocalParams(string s) {
            // The property is a percentage: 100 makes the bands pass through the farthest price,
            // and 50 puts them halfway there.
            widthOfChannel = GetDoubleProperty(propertyNames[0]) / 100.0;
            SetPriceType(GetPriceTypeProperty(propertyNames[1]));
        }

        public override void Calculate() {
            shiftUp = 1.0;
            base.Calculate();
            double maxD = 0.0;
            double pointOnLine = intercept;
            // Walks along the line from the intercept, one slope step for each price. Example: a
            // maximum deviation of 4 with a width of 50 puts the bands 2 above and 2 below the
            // line.
            for (int i = 0; i < pricesInChannel.Length; i++) {
                double diff = Math.Abs(pricesInChannel[i] - pointOnLine);
                if (diff > maxD) {
                    maxD = diff;
                }
                pointOnLine = pointOnLine + slope;
            }
            shiftUp = maxD * widthOfChannel;
            shiftDown = maxD * widthOfChannel;
            double[] vals = new double[trendVals.Length];
            for (int i = 0; i < trendVals.Length; i++) {
                vals[i] = trendVals[i] + shiftUp;
            }
            SetIndicatorValues(indicatorNames[1], vals, drawIndexes);
            for (int i = 0; i < trendVals.Length; i++) {
                vals[i] = trendVals[i] - shiftDown;
            }
            SetIndicatorValues(indicatorNames[2], vals, drawIndexes);
        }
    }
}
