/*
 * Orientation codes: no orientation is 0, horizontal is 1, vertical is 2.
 */
namespace net.awt
{
    public class Adjustable_Constants
    {
        public const int HORIZONTAL = 1;
        public const int VERTICAL = 2;
        public const int NO_ORIENTATION = 0;
    }
}
