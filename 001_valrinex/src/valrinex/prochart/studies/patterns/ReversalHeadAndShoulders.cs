/*
 * Detects head-and-shoulders on the high series with a seven-pivot template. PassesRules treats
 * pivots 1, 3 and 5 as peaks, with 3 the highest, and pivots 2 and 4 as the troughs between them.
 * It checks leg sizes, the middle peak's prominence and the timing, stretches the outer pivots to
 * the lower trough's level, then applies the rising-trend test. Draw adds a neckline through the
 * two troughs of every found pattern after the base drawing.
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
	public class ReversalHeadAndShoulders:ReversalPatternBase {
		internal double[] tripleBottomRanks = new double[]{0.5,4.5,2.5,4.5,2.5,4.5,0.5};
		override protected internal void  InitializeIndicators() {
			base.InitializeIndicators();
			int index = 0;
			Indicator indicator = GetIndicator(indicatorNames[index]);
			indicator.colorIndex = 6;
		}
		
		
		
		
		override public void  SetLocalParams(System.String s) {
			templateRanking = tripleBottomRanks;
			base.SetLocalParams(s);
		}
		
		override protected internal double[] GetZigZagPrices() {
			return this.dataHandler.GetTrimmedHighs();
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
			// Price must rise into the first peak.
			if (myStart.price < myNeckAStart.price) {
				includeData = true;
			} else {
				return false;
			}
			// The drop into the first trough must be less than two thirds of the rise before it.
			if ((myNeckAStart.price - myHeadStart.price) * 1.5 < myNeckAStart.price - myStart.price)
				includeData = true;
			else
				return false;
			
			//rule: head can be no more than twice the size of either shoulder, and no less than half the size of either shoulder.
			double[] val = new double[]{myNeckAStart.price - myHeadStart.price,
            myNeckAEnd.price - myHeadStart.price,
            myNeckAEnd.price - myRSStart.price,
            myNeckBStart.price - myRSStart.price};
			// Every pair of the four legs must be within a factor of two; legs of 8, 10, 12 and 14
			// pass because 8 >= 14 / 2, while 6 and 14 fail.
			double largest = 0;
			for (int i = 0; i < val.Length; i++) {
				double temp = val[i];
				largest = System.Math.Max(temp,largest);
				for (int j = 0; j < val.Length; j++) {
					if (temp < val[j] / 2 || temp > val[j] * 2) return false;
				}
			}
			// The middle peak must top both outer peaks by at least 15% of the largest leg, so a
			// largest leg of 20 needs a margin of 3.
			if (myNeckAStart.price < myNeckAEnd.price && myNeckBStart.price < myNeckAEnd.price) {
				if (myNeckAEnd.price - myNeckAStart.price < largest * 0.15) return false;
				if (myNeckAEnd.price - myNeckBStart.price < largest * 0.15) return false;
			} else {
				return false;
			}
			double leftTime = myNeckAEnd.location - myNeckAStart.location;
			double rightTime = myNeckBStart.location - myNeckAEnd.location;
			// The bar counts from the first to the middle peak and from the middle to the last
			// peak must be within a factor of 2.5 of each other.
			if (rightTime > leftTime * 2.5 || rightTime < leftTime / 2.5) return false;
			if (includeData) {
				start = start.Clone();
				pips[0] = start;
				int startLocation = myNeckAStart.location;
				// The start walks left from the first peak to the first bar at or below the lower
				// trough, or to bar 0.
				double compareLevel = System.Math.Min(myHeadStart.price,myRSStart.price);
				double[] vals = this.GetZigZagPrices();
				while (startLocation > 0 && vals[startLocation] > compareLevel) {
					startLocation--;
				}
				start.location = startLocation;
				start.price = vals[startLocation];
				if (rightShoulderEnd != null) {
					rightShoulderEnd = rightShoulderEnd.Clone();
					pips[6] = rightShoulderEnd;
					int endLocation = myNeckBStart.location;
					// The end walks right from the last peak toward the lower trough's level but
					// never past the original last pivot.
					while (endLocation < vals.Length - 1 && vals[endLocation] > compareLevel && endLocation < rightShoulderEnd.location) {
						endLocation++;
					}
					rightShoulderEnd.location = endLocation;
					rightShoulderEnd.price = vals[endLocation];
				}
			}
			// Uses the original start price, because myStart was captured before the clone.
			if (!IsRisingTrend(pips,1,neckAStart.price - myStart.price)) return false;
			return includeData;
		}
		
		override protected internal bool PassesRules(System.Collections.ArrayList pips) {
			return false;
		}
		
		override public void  Draw(hat.Graphics g,bool t) {
			// Nothing is drawn while calculating is set.
			if (calculating) return ;
			
			base.Draw(g,t);
			GeometryTransform gt = GetTransform();
			Indicator indicator = GetIndicator(indicatorNames[0]);
			// The indicator's colour is used only when no colour is set.
			if (color == null)
				color = indicator.GetColor();
			gc.SetLineColor(color);
			gc.SetFillColor(color);
			gc.SetLineWidth(indicator.lineWidth);
			if (zigZags == null) return ;
			
			// Line style 1 applies to the necklines only, and the saved style is restored after
			// the loop.
			int lastLineStyle = gc.GetLineStyle();
			gc.SetLineStyle(Gc.LINE_DOT);
			//draw prediction lines for head and shoulders and reverse head and shoulders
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
