/*
 * Detects double tops on the high series with a five-pivot template: low, first peak, middle
 * trough, second peak and closing low. PassesRules mirrors the double-bottom checks with reversed
 * comparisons, stretches both outer pivots out to the trough's level, then applies the
 * rising-trend test. GetUntransformedPrediction places a target box below the trough, and
 * DrawPrediction fills it at alpha 80.
 */
using System;
using System.Collections;
using hat=net.awt;
using ht=net.swing;
using valrinex.prochart.tools;
using valrinex.prochart.chart;
using valrinex.prochart.chartframework;

namespace valrinex.prochart.studies.patterns {
	/// <summary> Tops and bottoms => reversal patterns
	/// Category:	Reversal Pattern
	/// 
	/// Variants:
	/// 1. double top
	/// 2. double bottom
	/// 3. head and shoulders
	/// 4. reverse head and shoulders 
	/// </summary>
	public class ReversalDoubleTop:ReversalPatternBase {
		internal double[] doubleTopRanks = new double[]{0.5,4.5,2.5,4.5,0.5};
		override protected internal void  InitializeIndicators() {
			base.InitializeIndicators();
			int index = 0;
			Indicator indicator = GetIndicator(indicatorNames[index]);
			indicator.colorIndex = 5;
		}
		
		
		
		
		override public void  SetLocalParams(System.String s) {
			templateRanking = doubleTopRanks;
			base.SetLocalParams(s);
		}
		
		override protected internal double[] GetZigZagPrices() {
			return this.dataHandler.GetTrimmedHighs();
		}
		
		override protected internal bool PassesRules(System.Collections.ArrayList pips,PIP[] zigZags) {
			bool includeData = true;
			PIP start = GetPIP(0,pips);
			PIP end = GetPIP(1,pips); //end of left side of cup
			PIP mid = GetPIP(2,pips); //bottom of cup
			PIP beg = GetPIP(3,pips); //beginning of right side of cup
			PIP tail = GetPIP(4,pips); //end of right side of cup
			// Shape test: price rises from pivot 0 to 1, falls to 2, rises to 3, and falls to 4 if
			// pivot 4 exists.
			if (start.price < end.price && mid.price < end.price && mid.price < beg.price && (tail == null || tail.price < beg.price)) {
				includeData = true;
			} else
				return false;
			// The pullback must be less than two thirds of the prior rise; with start 100, peak
			// 120 and trough 110, 15 < 20 passes.
			if (mid.price > start.price && (end.price - mid.price) * 1.5 < end.price - start.price)
				includeData = true;
			else
				return false;
			
			// The two peaks must stand above the trough within a factor of two of each other.
			double downTime = end.price - mid.price;
			double upTime = beg.price - mid.price;
			if (downTime > upTime * 2)
				return false;
			if (downTime < upTime / 2)
				return false;
			if (includeData) {
				// The pivot is cloned so the shared pivots used by other windows keep their
				// original positions.
				start = start.Clone();
				pips[0] = start;
				int startLocation = end.location;
				double compareLevel = mid.price;
				double[] myVals = this.GetZigZagPrices();
				// Walks left from the first peak to the first bar at or below the trough price, or
				// to bar 0.
				while (startLocation > 0 && myVals[startLocation] > compareLevel) {
					startLocation--;
				}
				start.location = startLocation;
				start.price = myVals[startLocation];
				if (tail != null) {
					tail = tail.Clone();
					pips[4] = tail;
					int endLocation = beg.location;
					// Walks right to the first bar back down at the trough level; any higher high
					// on the way rejects the pattern.
					while (endLocation < myVals.Length - 1 && myVals[endLocation] > compareLevel) {
						if (myVals[endLocation] > beg.price) return false;
						endLocation++;
					}
					tail.location = endLocation;
					tail.price = myVals[endLocation];
				}
			}
			// The price change passed here starts from the relocated start.
			if (!IsRisingTrend(pips,1,end.price - start.price)) return false;
			return includeData;
		}
		
		override protected internal bool PassesRules(System.Collections.ArrayList pips) {
			return false;
		}
		
		override protected internal void  DrawPrediction(hat.Graphics g,ChartPattern.Pattern pattern) {
			hat.Color c = new hat.Color(color.GetRed(),color.GetGreen(),color.GetBlue(),80);
			gc.SetFillColor(c);
			
			double[] untransformed = GetUntransformedPrediction(pattern);
			double x = untransformed[0];
			double y = untransformed[1];
			double width = untransformed[2];
			double height = untransformed[3];
			GeometryTransform gt = GetTransform();
			hat.Point p = gt.Point(x,y);
			hat.Point p2 = gt.Point(width,height);
			gc.FillRect(g,p,p2);
		}
		
		override protected internal double[] GetUntransformedPrediction(ChartPattern.Pattern pattern) {
			System.Collections.ArrayList pips = pattern.pips;
			
			PIP startPIP = (PIP) pips[3];
			PIP endPIP = (PIP) pips[1];
			PIP bottomPIP = (PIP) pips[2];
			// With peaks of 110 and 108 and a trough of 100 the height is 10, so the box runs from
			// 93 down to 83 and is as wide as the pattern.
			double mid = System.Math.Max(startPIP.price,endPIP.price);
			
			double bottom = bottomPIP.price;
			
			int end = pattern.end;
			int start = pattern.end - pattern.start;
			double tempBottom = bottom - 0.7 * (mid - bottom);
			double botBottom = tempBottom - (mid - bottom);
			// Corners {x1, y1, x2, y2}, with the lower edge given first.
			return new double[]{end,botBottom,end + start,tempBottom};
		}
	}
}
