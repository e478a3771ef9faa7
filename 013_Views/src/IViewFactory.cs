/*
 * Creates a view from its name and an untyped argument list, and returns it as an object.
 */
using System;
using System.Collections;

namespace Views
{
    public interface IViewFactory
    {
        Object CreateView(string view, ArrayList args);
    }
}
