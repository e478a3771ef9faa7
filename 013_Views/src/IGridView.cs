/*
 * Contract for grids that must respond to changes of language and theme.
 */
namespace Views
{
    /// <summary>
    /// Basic behavior requirement for all grids
    /// </summary>
    public interface IGridView
    {
        void LanguageChanged();
        void ThemeChanged();
    }
}
