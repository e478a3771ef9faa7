/*
 * Two attribute keys declared as read-only fields, both null.
 */
namespace net.swing.text
{
    public class AttributeSet_Constants
    {
        public static readonly object NameAttribute = null;
        public static readonly object ResolveAttribute = null;
    }
}
