/*
 * Supplies one fixed number to alerts, the same at every bar index; SetValue changes it for all
 * later comparisons.
 */
namespace valrinex.prochart.alerts {
    public class MeasurableValue : Measurable {
        internal double value;
        public MeasurableValue(double value) {
            this.value = value;
        }

        public virtual double ValueAtIndex(int index) {
            return value;
        }

        public void SetValue(double value) {
            this.value = value;
        }
    }
}
