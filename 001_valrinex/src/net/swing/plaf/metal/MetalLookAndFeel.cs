/*
 * Theme entry point whose SetCurrentTheme only reports the call through test.Debug.Api and applies
 * no theme.
 */
using test;
using net.awt.image;

namespace net.swing.plaf.metal{
	public class MetalLookAndFeel
	{
		public static void SetCurrentTheme(OceanTheme p1)
		{
		test.Debug.Api("public static void javax.swing.plaf.metal.MetalLookAndFeel.setCurrentTheme(javax.swing.plaf.metal.MetalTheme)");

		}
	}
}
