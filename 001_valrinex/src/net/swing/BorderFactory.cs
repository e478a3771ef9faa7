/*
 * Static helpers that build border objects. The empty and matte helpers both put an Insets, in
 * top, left, bottom, right order, into an EmptyBorder.
 */
using net.awt;
using net.swing.border;

namespace net.swing
{
    public class BorderFactory
    {
        public static EmptyBorder CreateEmptyBorder(int top, int left, int bottom, int right)
        {
            Insets insets = new Insets(top, left, bottom, right);
            return new EmptyBorder(insets);
        }

        public static TitledBorder CreateTitledBorder(string text)
        {
            // A null title becomes an empty string before the TitledBorder is built.
            if (text == null) text = "";
            return new TitledBorder(text);
        }

        public static Border CreateEtchedBorder()
        {
            return new EtchedBorder();
        }

        public static Border CreateMatteBorder(int top, int left, int bottom, int right, Color color)
        {
            Insets insets = new Insets(top, left, bottom, right);
            return new EmptyBorder(insets);
        }
    }
}
