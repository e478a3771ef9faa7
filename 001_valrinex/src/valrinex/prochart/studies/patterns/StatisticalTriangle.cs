/*
 * Sets up the triangle variant of StatisticalTriangleBase with one indicator drawn two pixels wide
 * and three default properties. MeetsSpec accepts a Wedge found by the base search only when its
 * isTriangle flag is true.
 */
using valrinex.prochart.chart;
using valrinex.prochart.chart.data;

namespace valrinex.prochart.studies.patterns {
    public class StatisticalTriangle : StatisticalTriangleBase {
    
     protected internal override void InitializeIndicators() {
        SetDefaultName(defaultName);
        Indicator ind = new Indicator(this, indicatorNames[0]);
        ind.colorIndex = 2;
        AddIndicator(ind);
        ind.SetLineWidth(2);
        AddProperty(propertyNames[0], 7);
        AddProperty(propertyNames[1], 55);
        AddProperty(propertyNames[4], new CompleteDataset(1));
      }

      protected internal override bool MeetsSpec(StatisticalTriangleBase.Wedge w) {
        if (w.isTriangle) return true;
        return false;
      }
    }
}
