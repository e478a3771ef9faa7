/*
 * Relative strength index expressed as a fraction from 0 to 1, with an optional simple average of
 * it as a second line and guides at 0.7, 0.3 and 0.5. Calculate seeds the average gain and loss
 * with a plain mean at bar length, smooths them recursively after that, and divides the average
 * gain by the sum of average gain and loss. The axis overrides keep the visible range wide enough
 * to show the guide lines.
 */
using System;
using valrinex.prochart.studies;

namespace valrinex.prochart.studies {
    public class RSI : Oscillator {
        internal int length = 10;
        /// <summary>
        /// A value of 0 turns the averaged line off.
        /// </summary>
        internal int avgPer = 0;

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddIndicator(indicatorNames[1], 17);
            Indicator[] lines = new Indicator[]{
                new HorizontalLine(this, indicatorNames[2], 0.7, net.awt.Color.black),
                new HorizontalLine(this, indicatorNames[3], 0.3, net.awt.Color.black),
                new HorizontalLine(this, indicatorNames[4], 0.5, net.awt.Color.gray)
            };
            foreach (Indicator i in lines) {
                AddIndicator(i);
            }
            AddProperty(propertyNames[0], 10);
            AddProperty(propertyNames[1], 0);
            AddProperty(propertyNames[2], new PriceType(PriceType.CLOSE_PRICETYPE));
        }

        public override void SetLocalParams(String s) {
            length = GetIntegerProperty(propertyNames[0]);
            avgPer = GetIntegerProperty(propertyNames[1]);
            SetPriceType(GetPriceTypeProperty(propertyNames[2]));
        }

        public override void Calculate() {
            double[] prices = GetPrices();
            double[] rsiVals = new double[prices.Length];
            double[] sumUp = new double[prices.Length];
            double[] sumDown = new double[prices.Length];
            double diff, posDiff;
            int i = length;
            int j = i;
            for (; j < prices.Length; j++) {
                // The seed bar takes the mean of the last length up moves and down moves and
                // reaches back to prices[0], which is why GetPreBars asks for length + 1.
                if (j == i) {
                    double sUp = 0;
                    double sDown = 0;
                    int k = 0;
                    for (; k < length; k++) {
                        int l = (j - k);
                        diff = (prices[l] - prices[l - 1]);
                        if (diff >= 0) {
                            posDiff = 0;
                        } else {
                            posDiff = -diff;
                            diff = 0;
                        }
                        sUp = sUp + diff;
                        sDown = sDown + posDiff;
                    }
                    sumUp[j] = sUp / length;
                    sumDown[j] = sDown / length;
                } else {
                    diff = (prices[j] - prices[j - 1]);
                    if (diff >= 0) {
                        posDiff = 0;
                    } else {
                        posDiff = -diff;
                        diff = 0;
                    }
                    // Recursive smoothing keeps (length - 1) parts of the old average and adds one
                    // part of today's move; a down move is stored as a positive amount in posDiff.
                    sumUp[j] = (sumUp[j - 1] * (length - 1) + diff) / length;
                    sumDown[j] = (sumDown[j - 1] * (length - 1) + posDiff) / length;
                }
                if (sumUp[j] + sumDown[j] != 0.0) {
                    // Example: an average gain of 0.6 and an average loss of 0.4 give 0.6 / 1.0 =
                    // 0.6. When both are 0, as with flat prices, the value is 0.
                    rsiVals[j] = sumUp[j] / (sumUp[j] + sumDown[j]);
                } else
                    rsiVals[j] = 0;
            }

            SetIndicatorValues(indicatorNames[0], rsiVals);
            double[] avgs = null;
            // With avgPer at 0, the second indicator receives null.
            if (avgPer != 0) {
                avgs = Utilities.GetSAverages(rsiVals, avgPer);
            }
            SetIndicatorValues(indicatorNames[1], avgs);
            CalculateAxisHighLow(rsiVals);
            showAxisLabels = false;
            pctLabels = true;
        }

        public override double GetAxisHigh() {
            double val = base.GetAxisHigh();
            // Raises the top of the axis to at least 0.76 so the 0.7 guide stays visible when all
            // values are low.
            if (val < 0.75)
                return 0.76;
            else
                return val;
        }

        public override double GetAxisLow() {
            double val = base.GetAxisLow();
            // Lowers the bottom of the axis to at most 0.24 so the 0.3 guide stays visible when
            // all values are high.
            if (val > 0.25)
                return 0.24;
            else
                return val;
        }

        public override int GetPreBars() {
            return length + 1;
        }
    }
}
