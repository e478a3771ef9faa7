/*
 * Typical price study: for each bar it averages the high, the low and the GetPrices value, then
 * stores the series as its one indicator. A bar with high 12, low 8 and price 10 gives 10.
 */
using valrinex.prochart.chart;
using valrinex.prochart.chart.data;

namespace valrinex.prochart.studies {
    public class TypicalPrice : Study {

      protected internal override void InitializeIndicators() {
        SetDefaultName(defaultName);
        AddIndicator(indicatorNames[0]);
      }

      public override void Calculate() {
        double[] typical = new double[GetPrices().Length];
        double[] closes = GetPrices();
        double[] highs = GetHighs();
        double[] lows = GetLows();
      
        for (int i = 0; i < typical.Length; i++) {
          typical[i] = (highs[i] + lows[i] + closes[i]) / 3;
        }
      
        SetIndicatorValues(indicatorNames[0], typical);
      }
    }
}
