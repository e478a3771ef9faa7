/*
 * Contract for the help window: a current URL and a default URL, context-sensitive pointers given
 * one at a time or as a list, and calls to show the form or bring it forward.
 */
using System;
using System.Collections.Generic;

namespace Views
{
    /// <summary>
    /// Defines methods exposed by the help form window
    /// </summary>
    public interface IHelpFormView:IBaseView, IDisposable
    {
        string Url { set; get; }

        string DefaultUrl { get; }

        void SetCshUrl(string cshPointerString);

        void SetCshUrl(List<string> cshPointerList);

        void ShowForm();

        void BrintToFront();
    }
}
