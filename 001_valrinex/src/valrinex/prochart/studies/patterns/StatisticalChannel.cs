/*
 * Configures a channel-detecting variant of StatisticalTriangleBase. It registers one indicator
 * drawn two pixels wide and three default properties, then keeps only those Wedge shapes from the
 * base that have their isChannel flag set.
 */
using valrinex.prochart.chart;
using valrinex.prochart.chart.data;

namespace valrinex.prochart.studies.patterns {
    public class StatisticalChannel : StatisticalTriangleBase {
 
      protected internal override void InitializeIndicators() {
        SetDefaultName(defaultName);
        Indicator ind = new Indicator(this, indicatorNames[0]);
        ind.colorIndex = 4;
        AddIndicator(ind);
        ind.SetLineWidth(2);
        AddProperty(propertyNames[0], 7);
        AddProperty(propertyNames[1], 50);
        AddProperty(propertyNames[4], new CompleteDataset(1));
      }

      protected internal override bool MeetsSpec(StatisticalTriangleBase.Wedge w) {
        if (w.isChannel) return true;
        return false;
      }

    }
}
