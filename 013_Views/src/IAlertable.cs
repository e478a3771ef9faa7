/*
 * Contract for a control that checks its own input and shows or clears a warning. AlertLabel is
 * typed as object, so implementers are not tied to one label class. IFormFooterView accepts these
 * controls in AddWarning and RemoveWarning.
 */
namespace Views
{
    /// <summary>
    /// Any UI element that can display a warning implements this interface
    /// </summary>
    public interface IAlertable
    {
        /// <summary>
        /// Get the label using which the warning message should be displayed
        /// </summary>
        object AlertLabel
        {
            get;
        }

        /// <summary>
        /// Cheks if the conditions for the control are met
        /// If none met, then it removes the relevant warning message
        /// else shows the relevant warning message as needed
        /// </summary>
        void ValidateControl();

    }
}
