/*
 * Finds triple bottoms on the low prices and shades a target box above recent ones.
 * GetZigZagPrices supplies the trimmed lows, and SetLocalParams installs tripleBottomRanks as
 * templateRanking before the base parses its settings. PassesRules decides whether the pivot
 * points p0..p6 form three level troughs between two level peaks. Draw walks the zigZags patterns,
 * and for those ending near the last bar DrawPrediction fills the rectangle whose bar and price
 * corners GetUntransformedPrediction computes.
 */
using System;
using System.Collections;
using net.awt;
using valrinex.prochart.chart;
using valrinex.prochart.chart.data;

namespace valrinex.prochart.studies.patterns {

    public class TripleBottom : ChartPattern {

      internal double[] tripleBottomRanks = new double[] {1.5, 4.7, 3.5, 4.7, 3.5, 4.7, 1.5};

      protected internal override void InitializeIndicators() {
        base.InitializeIndicators();
        Indicator ind = GetIndicator(indicatorNames[0]);
        ind.colorIndex = 4;
      }

      public override void SetLocalParams(String s) {
        // This is assigned before the base call, so the bottom ranks are already in place whenever
        // base.SetLocalParams reads templateRanking.
        templateRanking = tripleBottomRanks;
        base.SetLocalParams(s);
      }

      protected internal override double[] GetZigZagPrices() {
        return dataHandler.GetTrimmedLows();
      }
    
      protected internal override bool PassesRules(ArrayList pips) {
        bool passes = true;
      
        // totalHeight (max1 − min1) scales every tolerance below, so two points count as level
        // when they differ by less than minHeight times it. Example: max1 20, min1 10 and
        // minHeight 0.1 give a tolerance of 1.
        double totalHeight = max1 - min1;
        PIP p0 = GetPIP(0, pips);
        PIP p1 = GetPIP(1, pips);
        PIP p2 = GetPIP(2, pips);
        PIP p3 = GetPIP(3, pips);
        PIP p4 = GetPIP(4, pips);
        PIP p5 = GetPIP(5, pips);
        PIP p6 = GetPIP(6, pips);
      
        
        // The troughs p1, p3 and p5 must be level with each other in every pair, and one pair too
        // far apart rejects the candidate.
        if (DiffOK(p1, p3, totalHeight) && DiffOK(p1, p5, totalHeight) && DiffOK(p3, p5, totalHeight)) {
          passes = true;
        } else {
          return false;
        }
      
        // The two peaks between the troughs, p2 and p4, must also be level.
        if (DiffOK(p2, p4, totalHeight)) {
          passes = true;
        } else {
          return false;
        }
      
        // Each trough must lie strictly below its neighbours: p1 below p0 and p2, p3 below p2 and
        // p4, and p5 below p4.
        if (p1.price < p0.price && p1.price < p2.price) {
          passes = true;
        } else {
          return false;
        }

        if (p3.price < p2.price && p3.price < p4.price) {
          passes = true;
        } else {
          return false;
        }

        if (p5.price < p4.price) {
          passes = true;
        } else {
          return false;
        }
        
        // p6 may be null. When it is present it must rise above the last trough p5, and when it is
        // absent the span below ends at p5.
        if (p6 != null) {
          if (p5.price < p6.price) {
            passes = true;
          } else {
            return false;
          }
        }
        // p0 and p2 must differ by at least the tolerance, and so must p3 and p4, so near-equal
        // values at either place reject the candidate.
        if (Math.Abs(p0.price - p2.price) < minHeight * totalHeight) return false;
        if (Math.Abs(p4.price - p3.price) < minHeight * totalHeight) return false;
      
        int length = 0;
        if (p6 != null) {
          length = p6.location - p0.location;
        } else {
          length = p5.location - p0.location;
        }
      
        int minSegment = Int32.MaxValue;
        minSegment = Math.Min(minSegment, p5.location - p4.location);
        minSegment = Math.Min(minSegment, p4.location - p3.location);
        minSegment = Math.Min(minSegment, p3.location - p2.location);
        minSegment = Math.Min(minSegment, p2.location - p1.location);
      
        // The narrowest gap between p1 and p5 must reach a fifteenth of the span, using integer
        // division. A 60-bar span sets the threshold at 4 bars, so two adjacent pivots only 3 bars
        // apart fail.
        if (minSegment < length / 15) return false;

        // The last gate is the base's IsFallingTrend over the pivots, given index 1 and 0.05 times
        // totalHeight; passes is returned as true only after every check holds.
        if (IsFallingTrend(pips, 1, .05 * totalHeight)) {
          passes = true;
        } else {
          return false;
        }
      
        return passes;
      }
    
      /// <summary>
      /// Returns true only when the difference is strictly below minHeight times totalHeight; a
      /// difference equal to that bound counts as not level.
      /// </summary>
      private bool DiffOK(PIP p1, PIP p2, double totalHeight) {
        if (Math.Abs(p1.price - p2.price) < totalHeight * minHeight) return true;
        return false;
      }

      public override void Draw(net.awt.Graphics g, bool t) {
        // Skips drawing entirely while calculating is set.
        if (calculating) return;
      
        base.Draw(g, t);
      
        GeometryTransform trans = GetTransform(); 
        Indicator indicator = GetIndicator(indicatorNames[0]);
        // color is taken from the indicator once and then reused by DrawPrediction as the base of
        // its translucent fill.
        if (color == null) color = indicator.GetColor();
      
        gc.SetLineColor(color);
        gc.SetFillColor(color);
        gc.SetLineWidth(indicator.lineWidth);
      
        if (zigZags == null) return;
        
        int zigZagLen = dataHandler.GetTrimmedClosePrices().Length - 1;
      
        for (int i = 0; i < zigZags.Count; i++) {
          ChartPattern.Pattern p = (ChartPattern.Pattern)zigZags[i];
          // Only patterns ending within minWindowSize bars of the last close get a box. With 200
          // closes and minWindowSize 20, end must exceed 179.
          if (p.end > zigZagLen - minWindowSize) {
            DrawPrediction(g, p);
          }
        }
      
        // Restores the opaque fill, because DrawPrediction left its translucent colour set on gc.
        gc.SetFillColor(color);
      }
    
      protected internal override void DrawPrediction(net.awt.Graphics g, Pattern pattern) {
        // An alpha of 80 out of 255 keeps the shaded box see-through, so the price bars under it
        // stay visible.
        Color c = new Color(color.GetRed(), color.GetGreen(), color.GetBlue(), 80);
        gc.SetFillColor(c);
      
        GeometryTransform trans = GetTransform();
        double[] ray = GetUntransformedPrediction(pattern);
        double x1 = ray[0];
        double y1 = ray[1];
        double x2 = ray[2];
        double y2 = ray[3];
      
        Point p1 = trans.Point(x1, y1);
        Point p2 = trans.Point(x2, y2);
        gc.FillRect(g, p1, p2);
      }

      protected internal override double[] GetUntransformedPrediction(Pattern pattern) {
        ArrayList p = pattern.pips;
        // Despite the names, p0 here is pivot 5. max ends up as the lowest of the troughs p1, p3
        // and p5, and min as the higher of the peaks p2 and p4, so min − max is the pattern
        // height.
        PIP p0 = (PIP)p[5];
        PIP tb1 = (PIP)p[1];
        PIP tb2 = (PIP)p[3];
        PIP br1 = (PIP)p[2];
        PIP br2 = (PIP)p[4];
      
        double max = Math.Min(p0.price, tb1.price);
        max = Math.Min(max, tb2.price);
        double min = Math.Max(br2.price, br1.price);
      
        int end = pattern.end;
        int len = pattern.end - pattern.start;
        // The box starts 0.64 heights above the higher peak and is one height tall. It runs from
        // the pattern end for as many bars as the pattern spans. Example: troughs at 10 and peaks
        // at 14 give a height of 4, y1 = 16.56 and a top edge of 20.56.
        double y1 = min + (.64 * (min - max));
        double y2 = y1;
      
        return new double[] {end, y2, end + len, y1 + (min - max)};
      }
    }
}
