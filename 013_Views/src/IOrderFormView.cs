/*
 * Contract for a full order entry form built from header, footer, lot and market-order subviews.
 * ValidateOrder and HandleOrder both receive the amount directly, and View switches the form
 * between normal entry and one-click entry.
 */
using System.Windows.Forms;
using Utilities;

namespace Views
{
    public interface IOrderFormView
    {
        IFormHeaderView HeaderView { get; }
        IFormFooterView FooterView { get; }
        ILotCtrlView LotView { get; }

        IMarketOrderView MarketOrder { get; }
        /// <summary>
        /// Sets the current view type (normal order entry, one-click)
        /// </summary>
        ViewType View { set; get; }
        void CloseMe();
        void ShowMe();
        bool ValidateOrder(ulong amount);
        bool HandleOrder(ulong amount, string originatingString);
        void EnableForm(bool enable);

        string GetPositionId();
    }
}
