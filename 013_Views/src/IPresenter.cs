/*
 * Contract shared by the presenters of Processing and the program: each one is disposed when its
 * view goes away.
 */
using System;

namespace Views
{
    public interface IPresenter : IDisposable
    {
    }
}
