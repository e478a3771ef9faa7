/*
 * Hashtable of UI settings whose PutDefaults only reports the call through test.Debug.Api and
 * stores nothing.
 */
using test;

namespace net.swing{
	
	[System.Serializable]
	public class UIDefaults : System.Collections.Hashtable
	{
		public void PutDefaults(object[] d)
		{
			test.Debug.Api("public void javax.swing.UIDefaults.putDefaults(java.lang.Object[])");
		}
	}
}
