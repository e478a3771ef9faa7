/*
 * Two property names declared as read-only strings, both null.
 */
namespace net.swing.text
{
    public class Document_Constants
    {
        public static readonly string StreamDescriptionProperty = null;
        public static readonly string TitleProperty = null;
    }
}
