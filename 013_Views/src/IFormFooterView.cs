/*
 * Contract for the bottom of an order form. It raises place-order, cancel and allocation-group
 * events, collects warnings from IAlertable controls, and controls enabling and group selection.
 */
using Utilities;

namespace Views
{
    public interface IFormFooterView
    {
        event PlaceOrderClickedEventHandler PlaceOrderClickedEvent; 
        event CancelClickedEventHandler CancelClickedEvent;
        event AllocationGroupChangedEventHandler AllocationGroupChangedEvent;

        bool RemoveWarning(IAlertable ctrl);
        bool ForceDisable { set; get; }
        bool AddWarning(Utils.ErrorCode ec, string txt, IAlertable alertable);
        void Enable(bool e);
        void AddAllocationGroups();
        bool AllocationGroupsVisible { set; get; }
        object PopupHostedControl { set; get; }
        string AllocationGroup { set; get; }

    }
}
