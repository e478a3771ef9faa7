/*
 * Produces a true-range oscillator. Calculate builds true highs and lows from the price, high and
 * low series with Utilities, takes their per-bar range, sets the axis bounds from the result and
 * stores it as the single indicator.
 */
using System;
using valrinex.prochart.chart;
using valrinex.prochart.chart.data;

namespace valrinex.prochart.studies {
    public class TrueRange : Oscillator {

      internal int length = 14;
    
      protected internal override void InitializeIndicators() { 
        SetDefaultName(defaultName);
        AddIndicator(new Indicator(this, indicatorNames[0]));
      }
      
      public override void SetLocalParams(String s) { 
        length = GetIntegerProperty(propertyNames[0]);
      }

      public override void Calculate() {
        // Marks the study as not valid for tick intervals on every calculation.
        isValidForTickInterval = false;
        double[] p = GetPrices();
        double[] h = GetHighs();
        double[] l = GetLows();
       
        	double[] trueRange = Utilities.TrueRange(Utilities.TrueHighs(p, h), Utilities.TrueLows(p, l));
        	CalculateAxisHighLow(trueRange);
        	SetIndicatorValues(indicatorNames[0], trueRange);        
	  }
    }
}
