/*
 * Contract for the top of an order form. It adds the trade side, a pip highlight and the margin
 * display to the shared instrument price fields of IInstrumentDataView.
 */
using System;
using Utilities;

namespace Views
{
    public interface IFormHeaderView : IInstrumentDataView, IBaseView, IDisposable
    {
        /// <summary>
        /// Uses the BuySellClickedEventHandler signature, so handlers receive a sender and plain
        /// EventArgs rather than the new side. Handlers must read Side to learn which side is now
        /// chosen.
        /// </summary>
        event BuySellClickedEventHandler SideChangedEvent;

        /// <summary>
        /// This property is used to set tthe color of the margin indicator
        /// </summary>
        MarginInfo MarginIndicator
        {
            set;
            get;
        }

        QuickFixEngineConstants.SideType Side
        {
            set;
            get;
        }

        /// <summary>
        /// Set the highlight of the number of pip so that the user knows this has been changed
        /// this will display a highlight
        /// </summary>
        int NumberOfPip
        {
            set;
            get;
        }

        /// <summary>
        /// Visibility of the margin status is set independently of the MarginIndicator value.
        /// </summary>
        bool MarginStatusVisible
        {
            set;
            get;
        }

        /// <summary>
        /// Where the offer's pip digits are drawn.
        /// </summary>
        System.Drawing.Point Loc { set; get; }

        /// <summary>
        /// The rate for the chosen side: the offer for a buy, the bid for a sell; 0 when there is none.
        /// </summary>
        double Price { set; get; }

        int Mode { set; get; }

        void ThemeChanged();

        void EnableChangeSideButton(bool enable);
    }
}
