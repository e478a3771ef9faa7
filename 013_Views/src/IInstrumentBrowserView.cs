/*
 * Contract for a list of instruments that the user can check or uncheck by name.
 */
namespace Views
{
    public interface IInstrumentBrowserView
    {
        void InstrumentSelectionChanged(string instr, bool ischecked);

        IInstrumentView AddInstrument(string instr);

        void RemoveAll();

        void ChangeLanguage();
    }
}
