/*
 * Contract of the rate tile's presenter, as the tile (IInstrumentDisplayView) calls it: clicks on the
 * bid, offer, buy and sell areas, a click on the tile itself and its close button.
 */
using System;
using System.Windows.Forms;

namespace Views
{
    public interface IInstrumentDisplayPresenter : IPresenter
    {
        void BidClicked(EventArgs e);

        void BuyClicked(EventArgs e);

        void OfferClicked(EventArgs e);

        void SellClicked(EventArgs e);

        void ItemSelected(MouseEventArgs mev);

        void ViewCloseButtonClicked(IInstrumentDisplayView tile);
    }
}
