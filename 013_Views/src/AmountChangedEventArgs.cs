/*
 * Carries one decimal amount from a view that raises an amount-change event to its handlers. The
 * amount is fixed when the object is built and read back through GetAmount, so every handler sees
 * the value that was passed in.
 */
using System;

namespace Views
{
    /// <summary>
    /// This class holds the data to be passed to event handlers
    /// when the amount in an InstrumentDisplayView changes
    /// </summary>
    public class AmountChangedEventArgs : EventArgs
    {
        /// <summary>
        /// Readonly, so the amount cannot change after the event is raised. No range or sign check
        /// is made, so zero or a negative amount passes through unchanged.
        /// </summary>
        private readonly decimal amount;

        /// <summary>
        /// Creates a new instance of the AmountChangedEventArgs class with the
        /// given amount
        /// </summary>
        /// <param name="amount">the new amount</param>
        public AmountChangedEventArgs(decimal amount)
        {
            this.amount = amount;
        }

        /// <summary>
        /// Returns the amount carried by the event
        /// </summary>
        /// <returns>the amount</returns>
        public decimal GetAmount()
        {
            return amount;
        }
    }
}
