/*
 * Holds static helpers shared by the control: logging messages at FINE and exceptions at SEVERE
 * through one logger named after this class, writing a component's parent chain to that log, and
 * loading icons from embedded resources.
 */
using System;
using System.IO;
using ILOG.J2CsMapping.Util.Logging;
using ILOG.J2CsMapping.NIO;
using ILOG.J2CsMapping.NIO.Channels;
using net.imageio;

namespace valrinex.prochart.control {
	
	
	public class Util {
		
		private static readonly Logger s_logger = Logger.GetLogger(typeof(Util).FullName);
		
		public const System.String IMAGE_DIR = "valrinex.prochart.control.images.";
		
		public static void  Info(System.String msg) {
			s_logger.Log(ILOG.J2CsMapping.Util.Logging.Level.FINE, msg);
		}
		
		public static void  Log(System.Exception x) {
			s_logger.Log(ILOG.J2CsMapping.Util.Logging.Level.SEVERE, x.Message, x);
		}
		
		public static void Debug(net.awt.AWTComponent comp) {
			Info("debug");
			// Walks up the parents until GetParent returns null, logging each container at FINE
			// level.
			for (net.awt.AWTContainer parent = comp.GetParent(); parent != null; parent = parent.GetParent())
				Info(parent.ToString());
		}
		
		public static net.swing.ImageIcon GetImage(System.String key) {
			// A lookup result equal to the key means there is no mapping, and null is returned.
			// Otherwise the resource named IMAGE_DIR plus that result is read, and the stream is
			// closed after decoding.
			System.String ims = Strings.GetString(key);
			if (ims.Equals(key))
				return null;
			using (System.IO.Stream stream = typeof(Util).Assembly.GetManifestResourceStream(IMAGE_DIR + ims)) {
				return new net.swing.ImageIcon(net.imageio.ImageIO.Read(stream));
			}
		}
	}
}
