/*
 * Lists the installed font families that support the regular, bold, italic and bold-italic styles.
 * The list is computed once, when the lazily created single instance is built, so fonts installed
 * later are not seen.
 */
using System.Drawing;
using System.Drawing.Text;
using System.Runtime.CompilerServices;

namespace net.awt
{
    public class GraphicsEnvironment
    {
        private static GraphicsEnvironment instance;
        private static FontStyle[] FONT_STYLES = new FontStyle[] {
            FontStyle.Regular,
            FontStyle.Bold,
            FontStyle.Italic,
            FontStyle.Bold | FontStyle.Italic
        };

        private string[] fontNames;

        /// <summary>
        /// Works in two passes. The first pass sets each rejected name to null and counts the
        /// survivors in j. The second copies the survivors in order. For example, with families A,
        /// B, C where B lacks italic, j ends at 2 and the list is A, C.
        /// </summary>
        protected GraphicsEnvironment()
        {
            InstalledFontCollection installFont = new InstalledFontCollection();
            System.Drawing.FontFamily[] families = installFont.Families;
            fontNames = new string[families.Length];

            int j = families.Length;

            for (int i = 0; i < fontNames.Length; i++) {
                fontNames[i] = families[i].Name;
                foreach (FontStyle style in FONT_STYLES) {
                    if (!families[i].IsStyleAvailable(style)) {
                        fontNames[i] = null;
                    }
                }

                if (fontNames[i] == null) j--;
            }

            string[] newNames = new string[j];
            j = 0;
            for (int i = 0; i < fontNames.Length; i++) {
                if (fontNames[i] != null) {
                    newNames[j] = fontNames[i];
                    j++;
                }
            }

            fontNames = newNames;
        }

        /// <summary>
        /// A synchronized static method locks on the type, so concurrent first calls still build
        /// only one instance.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public static GraphicsEnvironment GetLocalGraphicsEnvironment()
        {
            if (instance == null) instance = new GraphicsEnvironment();
            return instance;
        }

        public string[] GetAvailableFontFamilyNames()
        {
            // Returns the same array on every call, so changing its elements changes the list for
            // all callers.
            return fontNames;
        }

        public static bool IsHeadless()
        {
            return false;
        }        
    }
}
