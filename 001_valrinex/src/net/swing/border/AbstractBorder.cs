/*
 * Serializable abstract base for borders; it adds no members to Border.
 */
using System;
namespace net.swing.border{
	
	[Serializable]
	public abstract class AbstractBorder : Border
	{
	}
}
