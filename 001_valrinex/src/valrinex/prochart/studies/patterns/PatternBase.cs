/*
 * Provides two single-flag setting types with value equality and "1"/"0" text. It also provides an
 * abstract study base that draws one line of width 2 and turns the visible prices into zig-zag
 * vertices. BuildZigZag reads the study's prices and the handler's display count, and tracks the
 * running high and low since the last turn. It records a vertex each time the price reverses by
 * the set amount, then returns the vertices as XY points for subclasses.
 */
namespace valrinex.prochart.studies.patterns {
    using System;
    using System.Collections;

    public class CalculateOnClose {
        public bool calculateOnClose = true;

        public CalculateOnClose(bool onClose) {
            calculateOnClose = onClose;
        }

        /// <summary>
        /// Equal only to another CalculateOnClose holding the same flag.
        /// </summary>
        public override bool Equals(Object ins0) {
            if (ins0 is CalculateOnClose && ((CalculateOnClose) ins0).calculateOnClose == calculateOnClose)
                return true;
            return false;
        }

        public override String ToString() {
            if (calculateOnClose) return "1"; else return "0";
        }
    }

    /// <summary>
    /// Same shape as CalculateOnClose, but holds the subdivisions flag.
    /// </summary>
    public class CalculationType {
        public bool subdivisions = true;

        public CalculationType(bool subdivisions_0) {
            subdivisions = subdivisions_0;
        }

        public override bool Equals(Object ins0) {
            if (ins0 is CalculationType && ((CalculationType) ins0).subdivisions == subdivisions)
                return true;
            return false;
        }

        public override String ToString() {
            if (subdivisions) return "1"; else return "0";
        }
    }

    public abstract class PatternBase : Study {
        /// <summary>
        /// Direction of the current base in BuildZigZag.
        /// </summary>
        internal const int UP = 1;

        internal const int DOWN = 2;

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0], 1);
            GetIndicator(indicatorNames[0]).SetLineWidth(2);
        }

        /// <summary>
        /// Walks the visible prices once. It returns the first visible bar at t = 0, each confirmed
        /// turning point, and the last price at t = display count - 1. Needs at least two visible
        /// bars.
        /// </summary>
        protected internal ArrayList BuildZigZag(double reversalAmount) {
            ArrayList changePoints = new ArrayList();
            double[] prices = GetPrices();
            ArrayList tBaseSinceLastStable = new ArrayList();
            ArrayList pBaseSinceLastStable = new ArrayList();
            int firstVisibleBar = prices.Length - dataHandler.GetDisplayCount();
            double firstPrice = prices[firstVisibleBar];
            int baseStatus; // can be one of UP or DOWN
            if (firstPrice > prices[firstVisibleBar + 1]) {
                // the first movement is down
                baseStatus = DOWN;
            } else {
                // the first movement is up
                baseStatus = UP;
            }
            // The band is a fraction of the price, from the first price on: with 0.05 and a high
            // of 100, the next low trigger is 95.
            double high = firstPrice * (1.0 + reversalAmount);
            double low = firstPrice * (1.0 - reversalAmount);
            tBaseSinceLastStable.Add(new int?(0));
            pBaseSinceLastStable.Add(prices[firstVisibleBar]);
            // now the base has a pivot of the current bar
            // this doesn't get counted towards the base until it is passed
            double stablePoint = prices[firstVisibleBar];
            int stablePointT = 0;
            double swingExtreme = prices[firstVisibleBar];
            int swingExtremeT = 0;
            // start after the first bar
            int i = firstVisibleBar + 1;
            // realT counts bars from the first visible one, so stored times are chart positions
            // rather than array indexes.
            int realT = 1;
            for (; i < prices.Length; realT++, i++) {
                // Negative infinity marks a missing value. It is skipped but still advances realT.
                if (prices[i] == double.NegativeInfinity) continue;
                if (prices[i] >= high) {
                    // reversal to an up base
                    if (baseStatus != UP) {
                        // the price is at least a reversalAmount higher than the base
                        // so identify the stable point and the swing extreme and
                        // add them each to the base
                        tBaseSinceLastStable.Add(new int?(swingExtremeT));
                        pBaseSinceLastStable.Add(swingExtreme);
                        stablePoint = prices[i];
                        stablePointT = realT;
                    }
                    high = prices[i];
                    low = prices[i] * (1.0 - reversalAmount);
                    baseStatus = UP;
                } else if (prices[i] <= low) {
                    // reversal to a down base
                    if (baseStatus != DOWN) {
                        // the price is at least a reversalAmount lower than the base
                        // so identify the stable point and the swing extreme and
                        // add them each to the base
                        tBaseSinceLastStable.Add(new int?(stablePointT));
                        pBaseSinceLastStable.Add(stablePoint);
                        swingExtreme = prices[i];
                        swingExtremeT = realT;
                    }
                    high = prices[i] * (1.0 + reversalAmount);
                    low = prices[i];
                    baseStatus = DOWN;
                }
                // Both running extremes are updated on every bar, whichever direction is active.
                if (prices[i] <= swingExtreme) {
                    // new low with this point, set the swing extreme to this price
                    swingExtreme = prices[i];
                    swingExtremeT = realT;
                }
                if (prices[i] >= stablePoint) {
                    // new high with this point, set the stable point to this price
                    stablePoint = prices[i];
                    stablePointT = realT;
                }
            }
            double endPrice = prices[prices.Length - 1];
            // Adds the last unconfirmed extreme when the price has moved back from it, unless it
            // is already the last vertex.
            if (baseStatus == UP) {
                if (endPrice <= stablePoint) {
                    if (!tBaseSinceLastStable[tBaseSinceLastStable.Count - 1].Equals(new int?(stablePointT))) {
                        tBaseSinceLastStable.Add(new int?(stablePointT));
                        pBaseSinceLastStable.Add(stablePoint);
                    }
                }
            } else {
                if (endPrice > swingExtreme) {
                    if (!tBaseSinceLastStable[tBaseSinceLastStable.Count - 1].Equals(new int?(swingExtremeT))) {
                        tBaseSinceLastStable.Add(new int?(swingExtremeT));
                        pBaseSinceLastStable.Add(swingExtreme);
                    }
                }
            }
            // Closes the line at the last visible bar with the final price.
            tBaseSinceLastStable.Add(new int?(dataHandler.GetDisplayCount() - 1));
            pBaseSinceLastStable.Add(endPrice);
            changePoints.Clear();
            for (int j = 0; j < tBaseSinceLastStable.Count; j++) {
                double t = Convert.ToDouble(((int?) tBaseSinceLastStable[j]));
                double y = ((double?) pBaseSinceLastStable[j]).Value;
                changePoints.Add(new XY(t, y));
            }
            return changePoints;
        }
    }
}
