/*
 * Contract for a pop-up notification tied to an order or execution by its ids. It can be shown,
 * hidden and kept open longer. It asks its owner to close it through CloseMe, which passes the
 * notifier by ref, so a handler can replace or clear the caller's reference.
 */
using System.Windows.Forms;

namespace Views
{
    public interface INotifier
    {
        string Id { get; set; }

        /// <summary>
        /// External I.D. of execution
        /// </summary>
        string ExecutionId { get; set; }

        // Fired if the notification is clicked by the user.        
        event CloseEventHandler CloseMe;

        /// <summary>
        /// Tells the notification object to become visible.
        /// </summary>
        void ShowMe();

        /// <summary>
        /// Resets the timer for this notification object. This effectively 
        /// extends the amount of time that this notification is shown for.
        /// </summary>
        void ResetTimer();
        /// <summary>
        /// Sets the form on which the notification is hosted.
        /// </summary>
        void SetHostForm(Form hostForm);
        string ClientOrderId { get; set; }

        /// <summary>
        /// Tells the notification object to become hidden.
        /// </summary>
        void HideMe();
        bool IsHidden();
    }
}
