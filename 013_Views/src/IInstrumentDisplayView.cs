/*
 * Contract for one instrument's price tile. It adds a trade amount, a display size, handlers for
 * buy, sell, bid and offer clicks, full-book order events, and one-click and slippage settings to
 * the shared price fields. It also links the tile to an IPositionView. Attached and Active report
 * the tile's state within its grid.
 */
using System;
using Utilities;

namespace Views
{
    /// <summary>
    /// Defines methods of an instrument display
    /// </summary>
    public interface IInstrumentDisplayView:IInstrumentDataView, IBaseView, IDisposable
    {
        /// <summary>
        /// Unsigned, so the amount is a whole, non-negative number and fractional amounts cannot be
        /// held.
        /// </summary>
        ulong TradeAmount{set;get;}

        /// <summary>
        /// Get/Set the size of instrument display i.e. 100/500/1000/2000 Rows
        /// </summary>
        DisplaySize MySize{set;get;}
        
        /// <summary>
        /// Each click handler takes plain EventArgs, so no price or amount travels with the call.
        /// </summary>
        void HandleBuy(EventArgs e);

        void HandleSell(EventArgs e);

        void HandleBid(EventArgs e);

        void HandleOffer(EventArgs e);

        bool ShowTopOfBookSize { get; set; }

        /// <summary>
        /// Called by the view when the market depth for the current instrument
        /// is set to change. 
        /// </summary>
        void ChangeMarketDepth();

        /// <summary>
        /// Defines whether the current view is attached to it's grid. 
        /// </summary>
        bool Attached
        {
            get;
            set;
        }

        /// <summary>
        /// Indicates that the amount on the instrument display changed to the system's min alllowable amount.
        /// Called only when clicking the buy or sell price. 
        /// </summary>
        bool AmountChangedToHubMin
        {
            get;
            set;
        }

        /// <summary>
        /// Method called notify the control that the cell has been selected
        /// This is used to highlight selected instruments
        /// This method is executed when cell is clicked or when a cell is
        /// normally attched.
        /// </summary>
        void ItemSelected(EventArgs e);

        /// <summary>
        /// Handlers receive the rate as a double, the amount as an unsigned whole number, and the
        /// side, following FullBookOrderEventHandler.
        /// </summary>
        event FullBookOrderEventHandler FullBookOrderEvent;

        /// <summary>
        /// Returns true of the full book is shown (same as visible)
        /// </summary>
        bool FullBookShown
        { 
            get;
        }

        /// <summary>
        /// This property gets and sets the one-click mode
        /// </summary>
        bool OneClickMode 
        {
            get;
            set;
        }
        /// <summary>
        /// The visibility, enabled state and value of market slippage are three separate settings;
        /// nothing here ties them together.
        /// </summary>
        bool MarketSlippageVisible { set; get; }
        bool MarketSlippageEnabled { set; get; }
        double MarketSlippage { set; get; }

        IPositionView Position { set; get; }

        int DisplayLocation { set; get; }

        bool Active { set; get; }
    }
}
