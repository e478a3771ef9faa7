/*
 * Contract for a grid of instrument displays. It builds on
 * IBaseContainerView<IInstrumentDisplayView> and adds display size, keyboard handling, control
 * over relocating instruments, and language and theme refresh.
 */
using System.Windows.Forms;
using Utilities;

namespace Views
{
    /// <summary>
    /// Defines methods that allows controlling a grid of IInstrumentDisplayViews
    /// </summary>
    public interface IInstrumentDisplayContainerView : IBaseContainerView<IInstrumentDisplayView>
    {
        /// <summary>
        /// Get/Set the instrument size
        /// </summary>
        DisplaySize Size
        {
            // Uses the same DisplaySize type as each display's MySize property.
            set;
            get;
        }

        /// <summary>
        /// Handle user key presses. 
        /// </summary>
        /// <param name="keyData"></param>
        void HandleKeyPress(Keys keyData);

        /// <summary>
        /// Get/set the value of the property that determines whether the
        /// instrument DP grid should relocate the attached instrument when the
        /// market depth for an instrument changes. 
        /// </summary>
        /// <remarks> By default this property is set to false such that instruments never move in the grid. </remarks>
        bool RelocateInstruments
        {
            // When this is false, displays keep their place in the grid even after ChangeAttached
            // reports a change to the attached instrument.
            get;
            set;
        }

        /// <summary>
        /// Method used to notify The container that the attached instrument
        /// has changed as a result some underlying change. 
        /// </summary>
        void ChangeAttached(IInstrumentDisplayView v);

        /// <summary>
        /// Neither refresh method takes an argument, so the new language or theme must be looked up
        /// by the container itself.
        /// </summary>
        void LanguageChanged();

        void ThemeChanged();
    }
}
