/*
 * GetKeyStroke passes its signature to test.Debug.Api and always returns null, whatever its
 * arguments.
 */
namespace net.swing
{
    public class KeyStroke
    {
        public static net.swing.KeyStroke GetKeyStroke(int p1, int p2)
        {
            test.Debug.Api("public static net.swing.KeyStroke net.swing.KeyStroke.getKeyStroke(int,int)");
            return null;
        }
    }
}
