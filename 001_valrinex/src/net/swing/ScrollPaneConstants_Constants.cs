/*
 * Scroll-bar policy codes. The vertical and horizontal sets reuse the values 0 to 2, so a value
 * alone does not say which bar it belongs to.
 */
namespace net.swing
{
    public class ScrollPaneConstants_Constants
    {
        public const int VERTICAL_SCROLLBAR_AS_NEEDED = 0;
        public const int VERTICAL_SCROLLBAR_NEVER = 1;
        public const int VERTICAL_SCROLLBAR_ALWAYS = 2;
        public const int HORIZONTAL_SCROLLBAR_AS_NEEDED = 0;
        public const int HORIZONTAL_SCROLLBAR_NEVER = 1;
        public const int HORIZONTAL_SCROLLBAR_ALWAYS = 2;
    }
}
