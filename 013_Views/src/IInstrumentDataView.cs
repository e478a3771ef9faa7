/*
 * Contract for the price fields shared by instrument displays and form headers. Bid, Offer and
 * Spread are doubles, while the sizes and the day's high and low are strings, so these reach the
 * view already formatted as text.
 */
namespace Views
{
    public interface IInstrumentDataView
    {
        /// <summary>
        /// Return the todays highest bigger amount (i.e. 1.00M)
        /// </summary>
        string High
        {
            set;
            get;
        }

        /// <summary>
        /// Return the todays lowest bigger amount (i.e. 1.00M)
        /// </summary>
        string Low
        {
            set;
            get;
        }

        /// <summary>
        /// Get/Set the bid value
        /// </summary>
        double Bid
        {
            set;
            get;
        }

        /// <summary>
        /// Get/Set the ask value
        /// </summary>
        double Offer
        {
            set;
            get;
        }

        /// <summary>
        /// Get/Set the Size i.e. 1.00M
        /// </summary>
        string BidSize
        {
            set;
            get;
        }

        /// <summary>
        /// Get/Set the Size i.e. 1.00M
        /// </summary>
        string OfferSize
        {
            set;
            get;
        }

        /// <summary>
        /// Get the currency pair i.e. EUR/USD
        /// </summary>
        string CurrencyPair 
        { 
            set;
            get;
        }

        /// <summary>
        /// Get the spread in pips
        /// </summary>
        double Spread
        {
            // Set on its own, separately from Bid and Offer; nothing in this contract keeps it
            // equal to their difference.
            set;
            get;
        }

        /// <summary>
        /// Change labels based on selection of a new language
        /// </summary>
        void ChangeLanguage();
    }
}
