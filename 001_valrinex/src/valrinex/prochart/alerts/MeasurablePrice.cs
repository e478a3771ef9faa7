/*
 * Gives alerts the trimmed closing price at a bar index, or double.MinValue without data.
 */
using System;

namespace valrinex.prochart.alerts {
    public class MeasurablePrice : Measurable {
        internal DataHandler dataHandler;
        public MeasurablePrice(DataHandler dataHandler_0) {
            dataHandler = dataHandler_0;
        }

        public virtual double ValueAtIndex(int index) {
            try {
                double[] array = dataHandler.GetTrimmedClosePrices();
                // The range is checked up front; a thrown failure, such as a missing handler,
                // gives the same sentinel.
                if(index < 0 || index >= array.Length) return double.MinValue;
                return array[index];
            }
            catch(Exception) {
                return double.MinValue;
            }
        }
    }
}
