/*
 * Gives alerts the trimmed volume at a bar index; a bad index, absent handler or other failure
 * returns double.MinValue as the no-data sentinel.
 */
using System;

namespace valrinex.prochart.alerts {
    public class MeasurableVolume : Measurable {
        internal DataHandler dataHandler;
        public MeasurableVolume(DataHandler dataHandler_0) {
            dataHandler = dataHandler_0;
        }

        public virtual double ValueAtIndex(int index) {
            try {
                return dataHandler.GetTrimmedVolumes()[index];
            }
            catch(Exception) {
                return double.MinValue;
            }
        }
    }
}
