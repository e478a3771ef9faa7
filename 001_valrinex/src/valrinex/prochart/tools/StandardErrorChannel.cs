/*
 * A RaffChannels variant whose band offset is the standard deviation of the prices from startBar
 * through endBar. It also replaces the start of its save string with "SEC;".
 */
using System;
using net.awt;
using valrinex.prochart.chart;

namespace valrinex.prochart.tools {
	
  public class StandardErrorChannel : RaffChannels { 
	
    public StandardErrorChannel() { 
      
      descriptionString = Strings.GetString("StandardErrorChannel.defaultDescription");
      
    }
    
    public StandardErrorChannel(Datum anchorOne, Datum anchorTwo, Color color, double shift, bool extendRight, bool useLabels) : base(anchorOne, anchorTwo, color, shift, extendRight, useLabels) { }
    
    protected  internal override double GetShift() {
      double mean = 0;
      int points = 0;
      
      // Bars stored as negative infinity are skipped, and the range is clipped at the end of the
      // array. The spread divides by N, not N−1: prices 1, 2 and 3 give a mean of 2, a squared sum
      // of 2 and a result of sqrt(2/3) ≈ 0.816.
      for (int i = startBar; (i < prices.Length) && (i <= endBar); i++) {
        if (prices[i] != double.NegativeInfinity) {
          mean += prices[i];
          points++;
        }
      }
      mean /= points;
      
      double diffSquaredSum = 0;
      for (int i = startBar; (i < prices.Length) && (i <= endBar); i++) {
        if (prices[i] != double.NegativeInfinity) {
          double diff = prices[i] - mean;
          diffSquaredSum += diff * diff;
        }
      }
      
      return Math.Sqrt(diffSquaredSum/points);
    }
		
		public override String GetSaveString() {
      String result = base.GetSaveString();
      // Keeps everything after the first five characters of the RaffChannels string and puts
      // "SEC;" in front.
      result = result.Substring(5);
      result = "SEC;" + result;
		
      return result;
    }
	}
} // end of package tools
