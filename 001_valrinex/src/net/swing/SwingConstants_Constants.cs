/*
 * Alignment codes, each a different power of two, so no two share a bit.
 */
namespace net.swing
{
    public class SwingConstants_Constants
    {
        public const int CENTER = 32;
        public const int LEFT = 16;
        public const int RIGHT = 64;
        public const int TOP = 2;
    }
}
