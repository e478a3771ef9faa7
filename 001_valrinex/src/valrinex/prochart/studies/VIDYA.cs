/*
 * Computes a volatility-adjusted average of the chosen price type. Calculate splits bar-to-bar
 * changes into up and down moves and sums each over a window of length bars. It turns those sums
 * into a momentum ratio, cmo, scaled to 0..1, and uses it to scale the smoothing constant
 * 2/(pds+1).
 */
using System;
using valrinex.prochart.chart;
using valrinex.prochart.chart.data;

namespace valrinex.prochart.studies {
    public class VIDYA : Study {

      internal int length = 14;
      internal int pds = 20;


      protected internal override void InitializeIndicators() { 
        SetDefaultName(defaultName);
        AddIndicator(indicatorNames[0]);
        AddProperty(propertyNames[0], 14);
        AddProperty(propertyNames[1], 20);
        AddProperty(propertyNames[2], new PriceType(0));
      }
    

      public override void SetLocalParams(String s) {
        length = GetIntegerProperty(propertyNames[0]);
        pds = GetIntegerProperty(propertyNames[1]);   
        SetPriceType(GetPriceTypeProperty(propertyNames[2]));
      }

      public override void Calculate() {
        double[] p = GetPrices();
      
        double[] ups = new double[p.Length];
        double[] downs = new double[p.Length];

        for (int i = 1; i < p.Length; i++) {
          double diff = p[i] - p[i-1];
          if (diff > 0) {
            ups[i] = diff;
            downs[i] = 0;
          }
          else {
            ups[i] = 0;
            downs[i] = -diff;
          }
        }
        
        double[] sumUps = new double[ups.Length];
        double[] sumDowns = new double[downs.Length];
      
        // Window sums start at index length and cover bars i−length+1 through i; earlier entries
        // stay 0. For example, with length 14, index 14 sums bars 1 through 14.
        for (int i = length; i < sumUps.Length; i++) {
          for (int j = 0; j < length; j++) {
            sumUps[i] += ups[i-j];
            sumDowns[i] += downs[i-j];
          }
        }
      
        double[] cmo = new double[sumUps.Length];
        for (int i = length; i < cmo.Length; i++) {
          // (ups − downs)/(ups + downs)·100 lies between −100 and 100. The next loop takes its
          // absolute value divided by 100, so 0 means balanced moves and 1 means one-sided ones.
          cmo[i] = (sumUps[i] + sumDowns[i]) == 0 ? 0 : ((sumUps[i] - sumDowns[i]) / (sumUps[i] + sumDowns[i])) * 100;
        }
      
        for (int i = 0; i < cmo.Length; i++) {
          cmo[i] = Math.Abs(cmo[i])/100;
        }
      
        double[] vidya = new double[cmo.Length];
        for (int i = 0; i < pds + 1 && i < vidya.Length; i++) {
          vidya[i] = p[i];
        }
        vidya[0] = p[0];
      
        // With pds 20, smoothing = 2/21 ≈ 0.095. A fully one-sided window (cmo 1) gives p[i] a
        // weight of 0.095 and vidya[i−1] a weight of 0.905, while a balanced window gives vidya[i−1] all
        // the weight.
        double smoothing = 2.0 / (pds + 1);
        for (int i = 1; i < vidya.Length; i++) {
          vidya[i] = smoothing * cmo[i] * p[i] + (1-smoothing * cmo[i]) * vidya[i-1];
        }

        SetIndicatorValues(indicatorNames[0], vidya);
      }
    }
}
