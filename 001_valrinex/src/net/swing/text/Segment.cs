/*
 * Text segment whose public array, offset and count the constructor leaves at null and 0.
 */
namespace net.swing.text
{
    public class Segment
    {
        public char[] array;
        public int offset;
        public int count;

        public Segment()
        {
            test.Debug.Api("public net.swing.text.Segment()");
        }
    }
}
