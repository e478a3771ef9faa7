/*
 * Distinct integer codes, 0 to 2, for the list selection modes.
 */
namespace net.swing
{
    public class ListSelectionModel_Constants
    {
        public const int SINGLE_SELECTION = 0;
        public const int SINGLE_INTERVAL_SELECTION = 1;
        public const int MULTIPLE_INTERVAL_SELECTION = 2;
    }
}
