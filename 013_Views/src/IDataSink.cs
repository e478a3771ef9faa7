/*
 * Receiver of market data updates: the callback that a data storage calls with the kind of
 * update, the registered state and the new value.
 */
using Utilities;

namespace Views
{
    public interface IDataSink
    {
        void DataHandler(DataUpdateType type, object state, object val);
    }
}
