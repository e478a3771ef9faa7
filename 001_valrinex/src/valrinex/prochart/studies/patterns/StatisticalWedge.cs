/*
 * Wedge variant of StatisticalTriangleBase. InitializeIndicators adds one two-pixel indicator with
 * colour index 3 and three default properties, and MeetsSpec passes through only those Wedge
 * shapes that are flagged isWedge.
 */
using valrinex.prochart.chart;
using valrinex.prochart.chart.data;

namespace valrinex.prochart.studies.patterns {
    public class StatisticalWedge : StatisticalTriangleBase {

      protected internal override void InitializeIndicators() {
        SetDefaultName(defaultName);
        Indicator ind = new Indicator(this, indicatorNames[0]);
        ind.colorIndex = 3;
        AddIndicator(ind);
        ind.SetLineWidth(2);
        AddProperty(propertyNames[0], 7);
        AddProperty(propertyNames[1], 50);
        AddProperty(propertyNames[4], new CompleteDataset(1));
      }

      protected internal override bool MeetsSpec(StatisticalTriangleBase.Wedge w) {
        if (w.isWedge) return true;
        return false;
      }
    }
}
