/*
 * The antialiasing key and value are both null. Key's constructor is protected, so only subclasses
 * can create keys.
 */
namespace net.awt
{
    public class RenderingHints
    {
        public static readonly Key KEY_ANTIALIASING = null;
        public static readonly object VALUE_ANTIALIAS_ON = null;

        public abstract class Key
        {
            protected Key()
            {
            }
        }
    }
}
