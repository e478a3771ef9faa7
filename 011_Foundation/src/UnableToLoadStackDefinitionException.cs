/*
 * Exception type with no data of its own and only a parameterless constructor.
 */
using System;

namespace Foundation
{
    public class UnableToLoadStackDefinitionException : Exception
    {
        public UnableToLoadStackDefinitionException()
        {
        }
    }
}
