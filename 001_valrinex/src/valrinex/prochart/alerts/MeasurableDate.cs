/*
 * Gives alerts each bar's date in milliseconds from a data handler's trimmed dates, or holds one
 * fixed date; SetDataHandler clears that date.
 */
using System;

namespace valrinex.prochart.alerts {

    public class MeasurableDate : Measurable {
        
        internal DataHandler dataHandler;
        internal System.Nullable<DateTime> specificDate = null;

        public MeasurableDate(DataHandler dataHandler_0) {
            dataHandler = dataHandler_0;
        }

        public MeasurableDate(System.Nullable<DateTime> d) {
            specificDate = d;
        }

        public MeasurableDate() {
        }

        public void SetDataHandler(DataHandler d) {
            dataHandler = d;
            specificDate = null;
        }

        public System.Nullable<DateTime> GetDate() {
            return specificDate;
        }

        public bool IsSpecifiedDate() {
            return specificDate != null;
        }

        public virtual double ValueAtIndex(int index) {
            try {
                // Ticks count 100-nanosecond units from year 1, so dividing by 10000 yields
                // milliseconds; 20,000 ticks gives 2, with integer division done before the double
                // conversion.
                return dataHandler.GetTrimmedDateTimeValues()[index].Value.Ticks / 10000;
            }
            catch(Exception) {
                return double.MinValue;
            }
        }
    }
}
