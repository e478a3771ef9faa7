/*
 * Contract for one entry in an instrument list: its name, its InstrumentType, and whether it is
 * selected.
 */
using Utilities;

namespace Views
{
    public interface IInstrumentView
    {
        string Name
        {
            set;
            get;
        }

        InstrumentType type
        {
            set;
            get;
        }

        bool Selected
        {
            get;
            set;
        }
    }
}
