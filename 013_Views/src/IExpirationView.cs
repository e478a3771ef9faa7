/*
 * Contract for an order's expiry settings: the expiry type, whether partial fills are allowed, an
 * expiry date or a count of seconds, and whether the good-till-date part is shown.
 */
using System;
using Utilities;

namespace Views
{
    public interface IExpirationView
    {
        ExpiryType Type
        {
            set;
            get;
        }

        bool AllowPartialFills
        {
            set;
            get;
        }

        DateTime DateExpires
        {
            set;
            get;
        }

        uint SecondsExpires
        {
            get;
            set;
        }

        bool GTDViewVisible
        {
            set;
            get;
        }
    }
}
