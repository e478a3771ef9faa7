/*
 * A price entry that also shows its own warning: the price view and the alert contract in one,
 * as order forms pass the limit rate control to both price checks and footer warnings.
 */
namespace Views
{
    public interface AlertablePriceControlView : IPriceControlView, IAlertable
    {
    }
}
