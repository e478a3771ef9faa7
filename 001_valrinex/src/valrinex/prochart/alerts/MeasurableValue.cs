/*
 * Supplies one fixed number to alerts, the same at every bar index; SetValue changes it for all
 * later comparisons.
 */
namespace valrinex.prochart.alerts {
    public class MeasurableValue : Measurable {
        internal double value_ren;
        public MeasurableValue(double value_ren) {
            this.value_ren = value_ren;
        }

        public virtual double ValueAtIndex(int index) {
            return value_ren;
        }

        public void SetValue(double value_ren) {
            this.value_ren = value_ren;
        }
    }
}
