/*
 * Computes an RSI as a fraction from 0 to 1, using the same averaging as the RSI study. It then
 * applies FastStochastic.FastKCustom to that RSI series with rsiLength as the lookback, and
 * averages the result over dLength for the signal line. Both lines and the guides at 0.8, 0.2 and
 * 0.5 share the 0-to-1 scale.
 */
using System;
using net.awt;
using valrinex.prochart.studies;

namespace valrinex.prochart.studies {
    public class StochasticRSI : Oscillator {
        internal int rsiLength = 10;
        internal int dLength = 14;

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddIndicator(indicatorNames[1], 17);
            HorizontalLine[] lines = new HorizontalLine[]{
                new HorizontalLine(this, indicatorNames[2], 0.8, Color.red),
                new HorizontalLine(this, indicatorNames[3], 0.2, Color.blue),
                new HorizontalLine(this, indicatorNames[4], 0.5, Color.gray)
            };
            foreach (Indicator i in lines) {
                AddIndicator(i);
            }
            AddProperty(propertyNames[0], 10);
            AddProperty(propertyNames[1], 14);
        }

        public override void SetLocalParams(String s) {
            rsiLength = GetIntegerProperty(propertyNames[0]);
            dLength = GetIntegerProperty(propertyNames[1]);
        }

        public override void Calculate() {
            double[] prices = GetPrices();
            double[] rsiVals = new double[prices.Length];
            double[] sumUp = new double[prices.Length];
            double[] sumDown = new double[prices.Length];
            double diff, posDiff;
            int i = rsiLength;
            int j = i;
            for (; j < prices.Length; j++) {
                // The first bar, j == rsiLength, seeds the averages with a plain mean of the last
                // rsiLength gains and losses, reaching back to prices[0].
                if (j == i) {
                    double sUp = 0;
                    double sDown = 0;
                    int k = 0;
                    for (; k < rsiLength; k++) {
                        int l = (j - k);
                        diff = (prices[l] - prices[l - 1]);
                        if (diff >= 0) {
                            posDiff = 0;
                        } else {
                            // A down move is stored as a positive amount in posDiff, and its diff
                            // is zeroed so it adds nothing to the gains.
                            posDiff = -diff;
                            diff = 0;
                        }
                        sUp = sUp + diff;
                        sDown = sDown + posDiff;
                    }
                    sumUp[j] = sUp / rsiLength;
                    sumDown[j] = sDown / rsiLength;
                } else {
                    diff = (prices[j] - prices[j - 1]);
                    if (diff >= 0) {
                        posDiff = 0;
                    } else {
                        posDiff = -diff;
                        diff = 0;
                    }
                    // Later bars are smoothed recursively: with rsiLength 10, a previous average
                    // gain of 0.5 and a gain of 1.5 today give (0.5 * 9 + 1.5) / 10 = 0.6.
                    sumUp[j] = (sumUp[j - 1] * (rsiLength - 1) + diff) / rsiLength;
                    sumDown[j] = (sumDown[j - 1] * (rsiLength - 1) + posDiff) / rsiLength;
                }
                // Flat prices make both averages 0, and the RSI is then set to 0.
                if (sumUp[j] + sumDown[j] != 0.0) {
                    rsiVals[j] = sumUp[j] / (sumUp[j] + sumDown[j]);
                } else
                    rsiVals[j] = 0;
            }
            // The RSI series is passed as close, high and low alike, so the result shows where the
            // current RSI sits between its own lowest and highest values over the window.
            double[] vals = FastStochastic.FastKCustom(rsiVals, rsiVals, rsiVals, rsiLength);
            double[] DVals = Utilities.GetSAverages(vals, dLength);
            SetIndicatorValues(indicatorNames[0], vals);
            SetIndicatorValues(indicatorNames[1], DVals);
            CalculateAxisHighLow(vals);
            showAxisLabels = false;
            pctLabels = true;
        }

        public override int GetPreBars() {
            // Requests history for the RSI lookback, the stochastic lookback and the signal average.
            return rsiLength + rsiLength + dLength;
        }
    }
}
