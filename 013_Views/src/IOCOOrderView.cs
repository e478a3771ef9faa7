/*
 * Contract that pairs a limit price control with a stop-loss view for a single order form.
 */
namespace Views
{
    public interface IOCOOrderView
    {
        IPriceControlView LimitOrder
        {
            get;
            set;
        }

        IStopLossView StopOrder
        {
            get;
            set;
        }
    }
}
