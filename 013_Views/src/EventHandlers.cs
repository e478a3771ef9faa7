using System;
using Utilities;
using System.Windows.Forms;

namespace Views
{
    /// <summary>
    /// Event raised when user clicks on the title bar of the window
    /// The window interface should hide the Mouse eventargs 
    /// </summary>
    public delegate void TitleClickedEventHandler(MouseEventArgs a);

    /// <summary>
    /// Event raised when "PlaceOrder" button is clicked
    /// </summary>
    public delegate void PlaceOrderClickedEventHandler();

    /// <summary>
    /// Event raised when "Cancel" button is clicked
    /// </summary>
    public delegate void CancelClickedEventHandler();

    /// <summary>
    /// Event raised when someone clicks full book order in the UI
    /// </summary>
    public delegate void FullBookOrderEventHandler(double rate, ulong amount, QuickFixEngineConstants.SideType sd);

    /// <summary>
    /// Event invoked when sell/buy button gets clicked
    /// </summary>
    public delegate void BuySellClickedEventHandler(object sender, EventArgs e);

    /// <summary>
    /// Event raised if the user needs to close a position
    /// </summary>
    public delegate void ClosePositionEventHandler();

    /// <summary>
    /// Event indicating something on the form has changed
    /// passes the selected Allocation group as a parameter
    /// </summary>
    public delegate void AllocationGroupChangedEventHandler(string group);

    /// <summary>
    /// Event raised when a notification asks to be closed.
    /// </summary>
    /// <param name="sender">The object which sent this notification.</param>
    public delegate void CloseEventHandler(ref INotifier sender);

}
