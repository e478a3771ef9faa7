/*
 * Window close-behaviour codes numbered 1 to 4, so the value 0 matches none of them.
 */
namespace net.swing
{
    public class WindowConstants_Constants
    {
        public const int DO_NOTHING_ON_CLOSE = 1;
        public const int HIDE_ON_CLOSE = 2;
        public const int DISPOSE_ON_CLOSE = 3;
        public const int EXIT_ON_CLOSE = 4;
    }
}
