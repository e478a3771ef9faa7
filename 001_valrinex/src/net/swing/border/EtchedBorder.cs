/*
 * Border type with no state and no drawing of its own.
 */
namespace net.swing.border{
	
	public class EtchedBorder : AbstractBorder
	{
		public EtchedBorder()
		{
		}
	}
}
