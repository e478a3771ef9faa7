/*
 * Detects double bottoms on the low series with a five-pivot template: high, first low, middle
 * peak, second low and closing high. PassesRules checks shape and proportions, stretches both
 * outer pivots out to the middle peak's level, then applies the falling-trend test.
 * GetUntransformedPrediction turns a found pattern into target-box corners above the peak, and
 * DrawPrediction fills them.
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
	public class ReversalDoubleBottom:ReversalPatternBase {
		/// <summary>
		/// Five entries make the base class slide five-pivot windows; SetLocalParams installs the
		/// array before the base parses parameters.
		/// </summary>
		internal double[] doubleBottomRanks = new double[]{0.5,4.5,2.5,4.5,0.5};
		override protected internal void  InitializeIndicators() {
			base.InitializeIndicators();
			int index = 0;
			Indicator indicator = GetIndicator(indicatorNames[index]);
			indicator.colorIndex = 4;
		}
		
		
		
		
		override public void  SetLocalParams(System.String s) {
			templateRanking = doubleBottomRanks;
			base.SetLocalParams(s);
		}
		
		override protected internal double[] GetZigZagPrices() {
            return this.dataHandler.GetTrimmedLows();
		}
		
		override protected internal bool PassesRules(System.Collections.ArrayList pips,PIP[] zigZags) {
			bool includeData = true;
			PIP start = GetPIP(0,pips);
			PIP end = GetPIP(1,pips); //end of left side of cup
			PIP mid = GetPIP(2,pips); //bottom of cup
			PIP beg = GetPIP(3,pips); //beginning of right side of cup
			PIP tail = GetPIP(4,pips); //end of right side of cup
			// Shape test: price falls from pivot 0 to 1, rises to 2, falls to 3, and rises to 4 if
			// pivot 4 exists.
			if (start.price > end.price && mid.price > end.price && mid.price > beg.price && (tail == null || tail.price > beg.price)) {
				includeData = true;
			} else
				return false;
			// The bounce must retrace less than two thirds of the preceding drop; with start 120,
			// low 100 and peak 110, 10 * 1.5 = 15 < 20 passes.
			if (mid.price < start.price && (mid.price - end.price) * 1.5 < start.price - end.price)
				includeData = true;
			else
				return false;
			
			// The two lows must sit at similar depths below the peak, within a factor of two of
			// each other.
			double downTime = mid.price - end.price;
			double upTime = mid.price - beg.price;
			if (downTime > upTime * 2)
				return false;
			if (downTime < upTime / 2)
				return false;
			if (includeData) {
				// The pivot is cloned before editing because the window's pivots are shared with
				// every other window and threshold pass.
				start = start.Clone();
				pips[0] = start;
				int startLocation = end.location;
				double compareLevel = mid.price;
				double[] myVals = this.GetZigZagPrices();
				// Walks left from the first low to the first bar at or above the peak price, or to
				// bar 0.
				while (startLocation > 0 && myVals[startLocation] < compareLevel) {
					startLocation--;
				}
				start.location = startLocation;
				start.price = myVals[startLocation];
				if (tail != null) {
					tail = tail.Clone();
					pips[4] = tail;
					int endLocation = beg.location;
					// Walks right from the second low to the first bar back at the peak level; any
					// lower low on the way rejects the pattern.
					while (endLocation < myVals.Length - 1 && myVals[endLocation] < compareLevel) {
						if (myVals[endLocation] < beg.price) return false;
						endLocation++;
					}
					tail.location = endLocation;
					tail.price = myVals[endLocation];
				}
			}
			// The price change passed here starts from the relocated start.
			if (!IsFallingTrend(pips,1,end.price - start.price)) return false;
			return includeData;
		}
		
		override protected internal bool PassesRules(System.Collections.ArrayList pips) {
			return false;
		}
		
		override protected internal void  DrawPrediction(hat.Graphics g,ChartPattern.Pattern pattern) {
			hat.Color c = new hat.Color(color.GetRed(),color.GetGreen(),color.GetBlue(),80);
			gc.SetFillColor(c);
			
			GeometryTransform gt = GetTransform();
			double[] untransformed = GetUntransformedPrediction(pattern);
			double x = untransformed[0];
			double y = untransformed[1];
			double width = untransformed[2];
			double height = untransformed[3];
			
			hat.Point p = gt.Point(x,y);
			hat.Point p2 = gt.Point(width,height);
			gc.FillRect(g,p,p2);
		}
		
		override protected internal double[] GetUntransformedPrediction(ChartPattern.Pattern pattern) {
			System.Collections.ArrayList pips = pattern.pips;
			
			PIP startPIP = (PIP) pips[3];
			PIP upPIP = (PIP) pips[1];
			PIP bottomPIP = (PIP) pips[2];
			// With lows of 100 and 102 and a peak of 110 the height is 10, so the box runs from
			// 116.6 to 126.6 and spans as many bars again after the pattern end.
			double mid = System.Math.Min(startPIP.price,upPIP.price);
			
			double top = bottomPIP.price;
			
			int end = pattern.end;
			int start = pattern.end - pattern.start;
			double tempTop = top + 0.66 * (top - mid);
			double botTop = tempTop;
			// Holds two corners {x1, y1, x2, y2}, not a width and height, and DrawPrediction
			// passes them to FillRect as opposite points.
			return new double[]{end,botTop,end + start,tempTop + (top - mid)};
		}
	}
}
