/*
 * Contract for market-order options: an optional slippage, whether slippage is selected, and a
 * good-till count of seconds.
 */
using System;

namespace Views
{
    public interface IMarketOrderView
    {
        Decimal? Slippage
        {
            get;
            set;
        }

        bool SlippageSelected
        {
            get;
            set;
        }

        int GoodTillSeconds
        {get;}
    }
}
