/*
 * Contract for an amount entry control that shows either lots or amounts, according to
 * LotDisplayMode. The entered value is bounded by Minimum and Maximum.
 */
using Utilities;

namespace Views
{
    public interface ILotCtrlView
    {
        ulong Lots
        {
            get;
            set;
        }

        ulong Amount
        {
            get;
            set;
        }

        ulong Value
        {
            get;
            set;
        }

        ulong Maximum
        {
            get;
            set;
        }

        LotMode LotDisplayMode
        {
            get;
            set;
        }

        ulong Minimum
        {
            get;
            set;
        }

        bool Initialized
        {
            get;
            set;
        }

        /// <summary>
        /// Write-only, so the control cannot report its currency back to callers.
        /// </summary>
        string Currency
        {
            set;
        }

        bool EnforceMinimum
        {
            set;
            get;
        }
    }
}
