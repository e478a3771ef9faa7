/*
 * Recognises a triple top in the trimmed highs and shades a projected target zone below it.
 * PassesRules takes seven turning points p1 to p7, with peaks at p2, p4 and p6, and rejects shapes
 * whose swings, peak heights or spacing are too uneven. It then moves p1 and p7 outward along the
 * highs series to where price drops to the lower of the two intermediate lows. Finally it asks the
 * base trend check for a rise into the pattern. DrawPrediction converts the box from
 * GetUntransformedPrediction to screen points and fills it with the study colour.
 */
using System;
using System.Collections;

using valrinex.prochart.algorithms;
using valrinex.prochart.chart;

using net.awt;

namespace valrinex.prochart.studies.patterns {
	public class ReversalTripleTop : ReversalPatternBase {		
		protected internal override void InitializeIndicators()
		{
			base.InitializeIndicators();
			Indicator i = GetIndicator(indicatorNames[0]);
			i.colorIndex = 5;                
		}
		public override void SetLocalParams(string s)
		{
			// Uses the same weights as the triple bottom: 4.5 on the peaks p2, p4 and p6, 2.5 on
			// the lows between them and 0.5 on the ends.
			templateRanking = tripleBottomRanks;
			base.SetLocalParams(s);			
		}
		protected internal override double[] GetZigZagPrices()
		{
			return dataHandler.GetTrimmedHighs();
		}
		protected internal override bool PassesRules(ArrayList pips, ChartPattern.PIP[] zigZags)
		{
			bool passed = true;
			
			ChartPattern.PIP p1 = GetPIP(0, pips);
			ChartPattern.PIP p2 = GetPIP(1, pips);
			ChartPattern.PIP p3 = GetPIP(2, pips);
			ChartPattern.PIP p4 = GetPIP(3, pips);
			ChartPattern.PIP p5 = GetPIP(4, pips);
			ChartPattern.PIP p6 = GetPIP(5, pips);
			ChartPattern.PIP p7 = GetPIP(6, pips);
			
			ChartPattern.PIP inf1 = p1;
			ChartPattern.PIP inf2 = p3;
			ChartPattern.PIP inf3 = p5;
			ChartPattern.PIP sup1 = p2;
			ChartPattern.PIP sup2 = p4;
			ChartPattern.PIP sup3 = p6;
			ChartPattern.PIP sup4 = p7;

			// The first two checks need p1 below the first peak p2, and the rise from p1 to p2
			// must exceed 1.5 times the pullback from p2 to p3. For example, p1 100, p2 120 and p3
			// 110 give 15 < 20, so the pattern passes.
			if (inf1.price < sup1.price)
			{
				passed = true;
			}
			else
				return false;

			// Esta es una condicion que iria bien si fuera
			// IF medio - izq < sup1.price - inf1 THEN...
			// pero as[i la condicion es mas restrictiva.

			if ((sup1.price-inf2.price)*1.5 < sup1.price - inf1.price)
				passed = true;
			else
				return false;

			// These are the four swing heights between the peaks and the lows p3 and p5.
			double width1 = sup1.price-inf2.price;
			double width2 = sup2.price-inf2.price;
			double width3 = sup2.price-inf3.price;
			double width4 = sup3.price-inf3.price;

			double[] widths = { width1, width2, width3, width4 };
                            
			double maxWidth = 0;
			// Every height must lie within a factor of two of every other; maxWidth ends as the
			// largest height.
			for (int i=0; i<widths.Length; i++)
			{
				double w = widths[i];
				maxWidth = Math.Max(w, maxWidth);
				for (int j=0; j<widths.Length; j++)
				{
					if (w < widths[j] / 2 || w > widths[j]*2)
						return false;
				}
			}

			// When the middle peak p4 is the highest, each outer peak must lie within 15% of
			// maxWidth below it, e.g. within 1.5 when maxWidth is 10.
			if (sup1.price < sup2.price && sup3.price < sup2.price)
			{
				if (sup2.price - sup1.price > maxWidth*0.15)
					return false;
				if (sup2.price - sup3.price > maxWidth*0.15)
					return false;
			}

			double gap1 = (sup2.location-sup1.location);
			double gap2 = (sup3.location-sup2.location);

			// The spacing from p4 to p6 must be between 1/2.5 and 2.5 times the spacing from p2 to
			// p4; with 10 bars, that range is 4..25.
			if (gap2 > gap1*2.5 || gap2 < gap1 / 2.5)
				return false;

			// passed is always true here, because every failed rule has already returned.
			if (passed)
			{
				// p1 is replaced in pips by a clone before it is moved.
				p1 = p1.Clone();
				pips[0] = p1;

				int prevLoc = sup1.location;
				double minPrice = Math.Min(inf2.price, inf3.price);

				double[] allZigZags = GetZigZagPrices();
				// Walks back from p2 to the nearest earlier bar whose high falls to the lower
				// intermediate low, stopping at bar 0 if none does.
				while (prevLoc > 0 && allZigZags[prevLoc] > minPrice)
				{
					prevLoc--;
				}

				p1.location = prevLoc;
				p1.price = allZigZags[prevLoc];				

				// p7 may be null, in which case the right edge is left as found.
				if (p7 != null)
				{
					p7 = p7.Clone();
					pips[6] = p7;

					prevLoc = sup3.location;
					// Walks forward from p6 to the first bar at or under that low, but not past
					// the original p7; any high above p6 on the way rejects the pattern.
					while (prevLoc < allZigZags.Length-1 && allZigZags[prevLoc] > minPrice && prevLoc < p7.location)
					{
						if (allZigZags[prevLoc] > sup3.price)
							return false;
						prevLoc++;
					}

					p7.location = prevLoc;
					p7.price = allZigZags[prevLoc];
				}

			}

			
			// The trend test uses the price of the already relocated p1.
			if (!IsRisingTrend(pips, 1, p2.price-p1.price))
				return false;

			return passed;
		}
		protected internal override bool PassesRules(ArrayList pips)
		{
			return false;
		}
		protected internal override void DrawPrediction(net.awt.Graphics g, ChartPattern.Pattern pattern)
		{						
			net.awt.Color cgris = new net.awt.Color(color.GetRed(), color.GetGreen(), color.GetBlue(), 80); 

			gc.SetFillColor(cgris);			
			GeometryTransform trfm = GetTransform();
			double[] up = GetUntransformedPrediction(pattern);
			
			double x1 = up[0];
			double y1 = up[1];
			double x2 = up[2];
			double y2 = up[3];

			Point point1 = trfm.Point(x1, y1);
			Point point2 = trfm.Point(x2, y2);

			gc.FillRect(g, point1, point2);

		}
		/// <summary>
		/// Builds the target box in data units as {x1, y1, x2, y2}. It starts at the pattern's last
		/// bar and spans as many bars again. Its upper edge lies 0.40 of the pattern height below
		/// the lower low, and its lower edge lies one full height further down. With peaks 110, 112
		/// and 109 and lows 100 and 102, the height is 12, bottom is 95.2 and top is 83.2.
		/// </summary>
		protected internal override double[] GetUntransformedPrediction(ChartPattern.Pattern pattern)
		{
			ArrayList pips = pattern.pips;
			
			ChartPattern.PIP p1 = (ChartPattern.PIP) pips[5];
			ChartPattern.PIP p2 = (ChartPattern.PIP) pips[1];
			ChartPattern.PIP p4 = (ChartPattern.PIP) pips[3];
		
			ChartPattern.PIP p3 = (ChartPattern.PIP) pips[2];
			ChartPattern.PIP p5 = (ChartPattern.PIP) pips[4];

			double max = Math.Max(p1.price, p2.price);
			max = Math.Max(max, p4.price);

			double min = Math.Min(p5.price, p3.price);

			int startx = pattern.end;
			int width = pattern.end - pattern.start;

			double bottom = min - 0.40 * (max - min);
			double top = bottom - (max-min);
						
			// starting point and length
			double[] pcs = {startx, top, 
							startx + width, bottom};

			return pcs;
		}
		internal double[] tripleBottomRanks = {
				0.5, 4.5, 2.5, 4.5, 2.5, 4.5, 0.5,
			};

	}
}
