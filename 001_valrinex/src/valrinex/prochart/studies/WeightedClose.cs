/*
 * Weighted close study: each bar's value is (high + low + 2 × the GetPrices value) / 4, which
 * counts that price twice, and the series is stored as its one indicator. High 12, low 8 and price
 * 11 give 10.5.
 */
using valrinex.prochart.chart;
using valrinex.prochart.chart.data;

namespace valrinex.prochart.studies {
    public class WeightedClose : Study {

      protected internal override void InitializeIndicators() {
        SetDefaultName(defaultName);
        AddIndicator(indicatorNames[0]);
      }

      public override void Calculate() {
        double[] weightedClose = new double[GetPrices().Length];
        double[] closes = GetPrices();
        double[] highs = GetHighs();
        double[] lows = GetLows();
      
        for (int i = 0; i < weightedClose.Length; i++) {
          weightedClose[i] = (highs[i] + lows[i] + (2 * closes[i]))/ 4;
        }
      
        SetIndicatorValues(indicatorNames[0], weightedClose);
      }
    }
}
