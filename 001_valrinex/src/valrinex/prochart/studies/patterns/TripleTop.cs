/*
 * Finds triple tops on the high prices and shades a target box below recent ones. GetZigZagPrices
 * supplies the trimmed highs, and SetLocalParams installs tripleTopRanks as templateRanking ahead
 * of the base's own parsing. PassesRules judges whether the pivot points p0..p6 make three level
 * peaks over two level troughs. Draw goes through zigZags, and for patterns ending near the last
 * bar DrawPrediction fills the rectangle that GetUntransformedPrediction lays out in bar and price
 * units.
 */
using System;
using System.Collections;
using net.awt;
using valrinex.prochart.chart;
using valrinex.prochart.chart.data;

namespace valrinex.prochart.studies.patterns {

    public class TripleTop : ChartPattern {

      internal double[] tripleTopRanks = new double[] {6.5, 2, 4.5, 1, 4.5, 2, 6.5};

      protected internal override void InitializeIndicators() {
        base.InitializeIndicators();
        Indicator ind = GetIndicator(indicatorNames[0]);
        ind.colorIndex = 5;
      }

      public override void SetLocalParams(String s) {
        // This is set before the base call, so the top ranks are in place whenever
        // base.SetLocalParams reads templateRanking.
        templateRanking = tripleTopRanks;
        base.SetLocalParams(s);
      }

      protected internal override double[] GetZigZagPrices() {
        return dataHandler.GetTrimmedHighs();
      }
  
      protected internal override bool PassesRules(ArrayList pips) {
        bool passes = true;
      
        // Every tolerance below is minHeight times totalHeight (max1 − min1). For example, max1
        // 50, min1 40 and minHeight 0.05 give a tolerance of 0.5.
        double totalHeight = max1 - min1;
        PIP p0 = GetPIP(0, pips);
        PIP p1 = GetPIP(1, pips);
        PIP p2 = GetPIP(2, pips);
        PIP p3 = GetPIP(3, pips);
        PIP p4 = GetPIP(4, pips);
        PIP p5 = GetPIP(5, pips);
        PIP p6 = GetPIP(6, pips);
      
        
        // The peaks p1, p3 and p5 must all be level in every pair, and one distant pair rejects
        // the candidate.
        if (DiffOK(p1, p3, totalHeight) && DiffOK(p1, p5, totalHeight) && DiffOK(p3, p5, totalHeight)) {
          passes = true;
        } else {
          return false;
        }
      
        // The troughs p2 and p4 between the peaks must be level too.
        if (DiffOK(p2, p4, totalHeight)) {
          passes = true;
        } else {
          return false;
        }
      
        // Each peak must stand strictly above its neighbours: p1 above p0 and p2, p3 above p2 and
        // p4, and p5 above p4.
        if (p1.price > p0.price && p1.price > p2.price) {
          passes = true;
        } else {
          return false;
        }
      
        if (p3.price > p2.price && p3.price > p4.price) {
          passes = true;
        } else {
          return false;
        }
      
        if (p5.price > p4.price) {
          passes = true;
        } else {
          return false;
        }
        
        // When a closing point p6 exists it must fall below the last peak. A null p6 skips this
        // test, and the span check below then ends at p5.
        if (p6 != null) {
          if (p5.price > p6.price) {
            passes = true; 
          } else {
            return false;
          }
        }
      
        // p0 and p2 must differ by at least the tolerance, as must p3 and p4, so a flat lead-in or
        // a shallow middle dip rejects the pattern.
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
      
        // The narrowest gap among p1..p5 must reach a fifteenth of the span, using integer
        // division. A 45-bar span needs 3 bars, so a 2-bar gap fails.
        if (minSegment < length / 15) return false;

      
        // The final gate is the base's IsRisingTrend over the pivots, with index 1 and 0.05 times
        // totalHeight; passing it returns true.
        if (IsRisingTrend(pips, 1, .05 * totalHeight)) {
          passes = true;
        } else {
          return false;
        }
      
        return passes;
      }
    
      /// <summary>
      /// Only a difference strictly less than the tolerance counts as level.
      /// </summary>
      private bool DiffOK(PIP p1, PIP p2, double totalHeight) {
        if (Math.Abs(p1.price - p2.price) < totalHeight * minHeight) return true;
        return false;
      }

      public override void Draw(net.awt.Graphics g, bool t) {
        // Nothing is drawn while calculating is set.
        if (calculating) return;
      
        base.Draw(g, t);
      
        GeometryTransform trans = GetTransform(); 
        Indicator indicator = GetIndicator(indicatorNames[0]);
        if (color == null) color = indicator.GetColor();
      
        gc.SetLineColor(color);
        gc.SetFillColor(color);
        gc.SetLineWidth(indicator.lineWidth);
      
        if (zigZags == null) return;
      
        int zigZagLen = dataHandler.GetTrimmedClosePrices().Length - 1;
        for (int i = 0; i < zigZags.Count; i++) {
          ChartPattern.Pattern p = (ChartPattern.Pattern)zigZags[i];
          // Only patterns whose end falls within minWindowSize bars of the last close are shaded.
          // With 100 closes and minWindowSize 10, end must be above 89.
          if (p.end > zigZagLen - minWindowSize) {
            DrawPrediction(g, p);
          }
        }
      
        // Puts back the opaque fill that DrawPrediction replaced with its translucent colour.
        gc.SetFillColor(color);
      }
    
      protected internal override void DrawPrediction(net.awt.Graphics g, Pattern pattern) {
        // An alpha of 80 keeps the projected box semi-transparent over the bars.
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
        PIP p0 = (PIP)p[5];
        PIP tb1 = (PIP)p[1];
        PIP tb2 = (PIP)p[3];
        PIP br1 = (PIP)p[2];
        PIP br2 = (PIP)p[4];
      
        // Here p0 names pivot 5. max becomes the highest of the peaks p1, p3 and p5, and min the
        // lower of the troughs p2 and p4.
        double max = Math.Max(p0.price, tb1.price);
        max = Math.Max(max, tb2.price);
        double min = Math.Min(br2.price, br1.price);
      
        int end = pattern.end;
        int len = pattern.end - pattern.start;
        // The box starts 0.4 heights below the lower trough and reaches one height further down.
        // It spans as many bars after the end as the pattern itself. Example: peaks at 20 and
        // troughs at 16 give a height of 4, a top of 14.4 and a bottom of 10.4.
        double y1 = min - (.4 * (max-min));
        double y2 = y1 - (max-min);
      
        return new double[] {end, y2, end + len, y1};
      }
    }
}
