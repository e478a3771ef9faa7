/*
 * Minimal contract for any view: enabled and visible state, plus disposal through IDisposable.
 */
using System;

namespace Views
{
    public interface IBaseView : IDisposable
    {
        bool Enabled
        {
            set;
            get;
        }

        bool Visible
        {
            set;
            get;
        }


    }
}
