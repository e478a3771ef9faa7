/*
 * Plots two lines, one with each bar's high and one with each bar's low, refilled from bar data on
 * every Calculate.
 */
namespace valrinex.prochart.studies {
    public class HighLowBands : Study {
        protected internal override void  InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0], 17);
            AddIndicator(indicatorNames[1], 17);
        }

        public override void Calculate() {
            SetIndicatorValues(indicatorNames[0], GetHighs());
            SetIndicatorValues(indicatorNames[1], GetLows());
        }
    }
}
