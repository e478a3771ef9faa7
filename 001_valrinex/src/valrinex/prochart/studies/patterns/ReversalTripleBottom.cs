/*
 * Recognises a triple bottom in the trimmed lows and shades its projected target zone. PassesRules
 * takes seven turning points p1 to p7, with lows at p2, p4 and p6, and rejects shapes whose
 * swings, depths or spacing are too uneven. It then moves p1 and p7 outward along the lows series
 * to where price reaches the higher of the two intermediate peaks. Finally it asks the base trend
 * check for a fall into the pattern. DrawPrediction turns the box from GetUntransformedPrediction
 * into screen points and fills it with the study colour.
 */
using System;
using System.Collections;

using valrinex.prochart.algorithms;
using valrinex.prochart.chart;

using net.awt;

namespace valrinex.prochart.studies.patterns {
	public class ReversalTripleBottom : ReversalPatternBase {
		protected internal override void InitializeIndicators()
		{
			base.InitializeIndicators();
			Indicator i = GetIndicator(indicatorNames[0]);
			i.colorIndex = 4;                
		}
		public override void SetLocalParams(string s)
		{
			templateRanking = tripleBottomRanks;
			base.SetLocalParams(s);			
		}
		protected internal override double[] GetZigZagPrices()
		{
			return dataHandler.GetTrimmedLows();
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
			ChartPattern.PIP inf2 = p2;
			ChartPattern.PIP inf3 = p4;
			ChartPattern.PIP inf4 = p6;
			ChartPattern.PIP sup1 = p3;
			ChartPattern.PIP sup2 = p5;
			ChartPattern.PIP sup3 = p7;

			// The first two checks need p1 above the first low p2, and the fall from p1 to p2 must
			// exceed 1.5 times the rebound from p2 to p3. For example, p1 120, p2 100 and p3 110
			// give 15 < 20, so the pattern passes.
			if (inf1.price > inf2.price)
			{
				passed = true;
			}
			else
				return false;

			// Esta es una condicion que iria bien si fuera
			// IF medio - izq < sup1.price - inf1 THEN...
			// pero as[i la condicion es mas restrictiva.

			if ((sup1.price-inf2.price)*1.5 < inf1.price - inf2.price)
				passed = true;
			else
				return false;

			// These are the four swing heights between the lows and the peaks p3 and p5.
			double width1 = sup1.price-inf2.price;
			double width2 = sup1.price-inf3.price;
			double width3 = sup2.price-inf3.price;
			double width4 = sup2.price-inf4.price;

			double[] widths = { width1, width2, width3, width4 };
                            
			double maxWidth = width1;
			// Every height must lie within a factor of two of every other, so heights 10 and 21
			// reject the pattern; maxWidth ends as the largest height.
			for (int i=0; i<widths.Length; i++)
			{
				maxWidth = Math.Max(maxWidth, widths[i]);
				double w = widths[i];
				for (int j=0; j<widths.Length; j++)
				{
					if (w < widths[j] / 2 || w > widths[j]*2)
						return false;
				}
			}

			// When the middle low p4 is the deepest, each outer low must lie within 15% of the
			// largest swing above it, e.g. within 1.5 when maxWidth is 10.
			if (inf3.price < inf2.price && inf3.price < inf4.price)
			{
				if (inf2.price - inf3.price > maxWidth*0.15)
					return false;
				if (inf4.price - inf3.price > maxWidth*0.15)
					return false;
			}

			double gap1 = (inf3.location-inf2.location);
			double gap2 = (inf4.location-inf3.location);


			// The spacing from p4 to p6 must be between 1/2.5 and 2.5 times the spacing from p2 to
			// p4; with gap1 at 10 bars, gap2 must fall in 4..25.
			if (gap2 > gap1*2.5 || gap2 < gap1 / 2.5)
				return false;

			// passed is always true here, because every failed rule has already returned.
			if (passed)
			{
				// p1 is replaced in pips by a clone before its location and price change.
				p1 = p1.Clone();
				pips[0] = p1;

				int prevLoc = inf2.location;
				double minPrice = Math.Max(sup1.price, sup2.price);

				double[] allZigZags = GetZigZagPrices();
				// Walks back from p2 to the nearest earlier bar whose low reaches the higher peak,
				// stopping at bar 0 if none does.
				while (prevLoc > 0 && allZigZags[prevLoc] < minPrice)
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

					prevLoc = inf4.location;
					// Walks forward from p6 to the first bar that reaches the higher peak, but not
					// past the original p7; any low under p6 on the way rejects the pattern.
					while (prevLoc < allZigZags.Length-1 && allZigZags[prevLoc] < minPrice && prevLoc < p7.location)
					{
						if (allZigZags[prevLoc] < inf4.price)
							return false;
						prevLoc++;
					}

					p7.location = prevLoc;
					p7.price = allZigZags[prevLoc];
				}

			}

		
			// The trend test uses the price of the already relocated p1.
			if (!IsFallingTrend(pips, 1, p2.price-p1.price))
				return false;
			
			return passed;
		}
		protected internal override bool PassesRules(ArrayList pips)
		{
			return false;
		}
		protected internal override void DrawPrediction(net.awt.Graphics g, ChartPattern.Pattern pattern)
		{						
			// The study colour gets alpha 80, so the zone stays translucent over the bars.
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
		/// bar and runs for as many bars as the pattern spans. Vertically it begins 0.64 of the
		/// pattern height above the higher peak and extends one full height above that. With lows
		/// 100, 98 and 101 and peaks 108 and 110, min is 98, max is 110 and the height is 12, so
		/// the box runs from 117.68 to 129.68.
		/// </summary>
		protected internal override double[] GetUntransformedPrediction(ChartPattern.Pattern pattern)
		{
			ArrayList pips = pattern.pips;
			
			ChartPattern.PIP p1 = (ChartPattern.PIP) pips[5];
			ChartPattern.PIP p2 = (ChartPattern.PIP) pips[1];
			ChartPattern.PIP p4 = (ChartPattern.PIP) pips[3];
		
			ChartPattern.PIP p3 = (ChartPattern.PIP) pips[2];
			ChartPattern.PIP p5 = (ChartPattern.PIP) pips[4];

			double min = Math.Min(p1.price, p2.price);
			min = Math.Min(min, p4.price);

			double max = Math.Max(p5.price, p3.price);

			int startx = pattern.end;
			int width = pattern.end - pattern.start;

			double top = max + 0.64 * (max - min);
			double bottom = top;
			
			// starting point and length
			double[] pcs = {startx, bottom, 
							startx + width, top+max-min};

			return pcs;
		}
		/// <summary>
		/// Holds one weight per point from p1 to p7: 4.5 on the lows, 2.5 on the peaks between them
		/// and 0.5 on the ends.
		/// </summary>
		internal double[] tripleBottomRanks = {
				0.5, 4.5, 2.5, 4.5, 2.5, 4.5, 0.5,
			};
	}
}
