/*
 * Contract for a decimal price entry with a step increment, a number of decimal places and a
 * highlight. Value cannot be null, so IsValueEmpty is how an empty field is told apart from a zero
 * value.
 */
namespace Views
{
    public interface IPriceControlView
    {
        decimal Value
        {
            get;
            set;
        }

        bool IsValueEmpty();

        decimal Increment
        {
            get;
            set;
        }

        bool Enabled
        {
            get;
            set;
        }

        int DecimalPlaces
        {
            set;
            get;
        }

        void HighlightPriceControl();
    }
}
