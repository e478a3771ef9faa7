/*
 * Extension that returns a decimal's fractional part, keeping the sign; for example, -2.75 gives
 * -0.75.
 */
using System;

namespace Foundation
{
    public static class MathUtils
    {
        public static decimal GetFractionalComponent(this decimal input)
        {
            return input - Math.Truncate(input);
        }
    }
}
