/*
 * Detects reverse head-and-shoulders on the low series with a seven-pivot template, mirroring the
 * top version. Pivots 1, 3 and 5 are troughs, with 3 the lowest, and pivots 2 and 4 are the peaks
 * between them. PassesRules adds a test on the closing leg, checks leg sizes, prominence and
 * timing, stretches the outer pivots to the higher peak's level, then applies the falling-trend
 * test. Draw overlays a neckline through the two peaks.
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
	public class ReversalHeadAndShouldersReverse:ReversalPatternBase {
		internal double[] tripleBottomRanks = new double[]{0.5,4.5,2.5,4.5,2.5,4.5,0.5};
		override protected internal void  InitializeIndicators() {
			base.InitializeIndicators();
			int index = 0;
			Indicator indicator = GetIndicator(indicatorNames[index]);
			indicator.colorIndex = 7;
		}
		
		
		
		
		override public void  SetLocalParams(System.String s) {
			templateRanking = tripleBottomRanks;
			base.SetLocalParams(s);
		}
		
		override protected internal double[] GetZigZagPrices() {
			return this.dataHandler.GetTrimmedLows();
		}
		
		override protected internal bool PassesRules(System.Collections.ArrayList pips,PIP[] zigZags) {
			bool includeData = true;
			PIP start = GetPIP(0,pips);
			PIP neckAStart = GetPIP(1,pips);
			PIP headStart = GetPIP(2,pips);
			PIP neckAEnd = GetPIP(3,pips);
			PIP rightShoulderStart = GetPIP(4,pips);
			PIP neckBStart = GetPIP(5,pips);
			PIP rightShoulderEnd = GetPIP(6,pips);
			PIP myStart = start;
			PIP myNeckAStart = neckAStart;
			PIP myNeckAEnd = neckAEnd;
			PIP myRSEnd = rightShoulderEnd;
			PIP myHeadStart = headStart;
			PIP myRSStart = rightShoulderStart;
			PIP myNeckBStart = neckBStart;
			// Price must fall into the first trough.
			if (myStart.price > myNeckAStart.price) {
				includeData = true;
			} else {
				return false;
			}
			// The bounce to the first peak must be less than two thirds of the fall before it.
			if ((myHeadStart.price - myNeckAStart.price) * 1.5 < myStart.price - myNeckAStart.price)
				includeData = true;
			else
				return false;
			if (myRSEnd != null) {
				// Only pivot 5's price is doubled here; with pivots 4, 5 and 6 at 110, 100 and
				// 105, 110 - 200 = -90 < 5, so the test passes.
				if (myRSStart.price - myNeckBStart.price * 2 < myRSEnd.price - myNeckBStart.price) includeData = true;
				else
					return false;
			}
			
			//rule: head can be no more than twice the size of either shoulder, and no less than half the size of either shoulder.
			double[] val = new double[]{myHeadStart.price - myNeckAStart.price,
            myHeadStart.price - myNeckAEnd.price,
            myRSStart.price - myNeckAEnd.price,
            myRSStart.price - myNeckBStart.price};
			// Every pair of the four legs must be within a factor of two, and largest feeds the
			// prominence check below.
			double largest = val[0];
			for (int i = 0; i < val.Length; i++) {
				largest = System.Math.Max(largest,val[i]);
				double temp = val[i];
				for (int j = 0; j < val.Length; j++) {
					if (temp < val[j] / 2 || temp > val[j] * 2) return false;
				}
			}
			// The middle trough must sit below both outer troughs by at least 15% of the largest
			// leg.
			if (myNeckAEnd.price < myNeckAStart.price && myNeckAEnd.price < myNeckBStart.price) {
				if (myNeckAStart.price - myNeckAEnd.price < largest * 0.15) return false;
				if (myNeckBStart.price - myNeckAEnd.price < largest * 0.15) return false;
			} else {
				return false;
			}
			
			double leftTime = myNeckAEnd.location - myNeckAStart.location;
			double rightTime = myNeckBStart.location - myNeckAEnd.location;
			// With 10 bars on the left, the right side may take from 4 to 25 bars.
			if (rightTime > leftTime * 2.5 || rightTime < leftTime / 2.5) return false;
			if (includeData) {
				start = start.Clone();
				pips[0] = start;
				// Walks left from the first trough to the first bar at or above the higher peak,
				// or to bar 0.
				int startLocation = myNeckAStart.location;
				double compareLevel = System.Math.Max(myHeadStart.price,myRSStart.price);
				double[] vals = this.GetZigZagPrices();
				while (startLocation > 0 && vals[startLocation] < compareLevel) {
					startLocation--;
				}
				
				start.location = startLocation;
				start.price = vals[startLocation];
				if (rightShoulderEnd != null) {
					int endLocation = myNeckBStart.location;
					// Walks right from the last trough toward that level, stopping at the original
					// last pivot at the latest.
					while (endLocation < vals.Length - 1 && vals[endLocation] < compareLevel && endLocation < rightShoulderEnd.location) {
						endLocation++;
					}
					
					// The clone replaces the shared pivot object only in this window.
					rightShoulderEnd = rightShoulderEnd.Clone();
					pips[6] = rightShoulderEnd;
					rightShoulderEnd.location = endLocation;
					rightShoulderEnd.price = vals[endLocation];
				}
			}
			// Uses the original start price, captured before the clone.
			if (!IsFallingTrend(pips,1,myNeckAStart.price - myStart.price)) return false;
			return includeData;
		}
		
		override protected internal bool PassesRules(System.Collections.ArrayList pips) {
			return false;
		}
		
		override public void  Draw(hat.Graphics g,bool t) {
			if (calculating) return ;
			
			base.Draw(g,t);
			GeometryTransform gt = GetTransform();
			Indicator indicator = GetIndicator(indicatorNames[0]);
			if (color == null)
				color = indicator.GetColor();
			gc.SetLineColor(color);
			gc.SetFillColor(color);
			gc.SetLineWidth(indicator.lineWidth);
			if (zigZags == null) return ;
			
			// Line style 1 applies to the necklines only, and the saved style is restored once all
			// patterns are drawn.
			int lastLineStyle = gc.GetLineStyle();
			gc.SetLineStyle(Gc.LINE_DOT);
			for (int i = 0; i < zigZags.Count; i++) {
				Pattern pattern = (Pattern) zigZags[i];
				System.Collections.ArrayList pips = pattern.pips;
				PIP rightShoulderStart = (PIP) pips[4];
				PIP neckBStart = (PIP) pips[2];
				//draw predicition line for pattern
				double m = (rightShoulderStart.price - neckBStart.price) / (rightShoulderStart.location - neckBStart.location);
				int projectX = rightShoulderStart.location + (rightShoulderStart.location - neckBStart.location);
				double projectY = rightShoulderStart.price + m * (projectX - rightShoulderStart.location);
				hat.Point p1 = gt.Point(neckBStart.location,neckBStart.price);
				hat.Point p2 = gt.Point(projectX,projectY);
				gc.DrawLine(g,p1,p2);
			}
			gc.SetLineStyle(lastLineStyle);
		}
	}
}
