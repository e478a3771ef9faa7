using System.Windows.Forms;

namespace Views.ThemeListeners
{
    /// <summary>
    /// This interface is implemented by all forms that allow you to change
    /// label colors (warning labels) for invalid data. The attached
    /// ThemeManager will will automatically sync the color of the label
    /// to the text color of the form (Theme). 
    /// </summary>
    public interface WarningLabelManager
    {
        /// <summary>
        /// This method is used to associated a label instance with the manager.
        /// Once this method is called , the manager will start tracking
        /// and changing the label's foreground color (recoloring).
        /// </summary>
        /// <param name="label">The label that the warning label manager should track for color changes. </param>
        void RegisterWarningLabel(Label label);
    }
}
