/*
 * Callbacks for session creation, logon and logout, for administrative and application messages
 * sent or received, for event log text and for failed connections.
 */
namespace QuickFix
{
	/// <summary>
	/// This interface should be implemented by an application which uses QuickFIX
	/// </summary>
	public interface Application
	{
		void onCreate(SessionID sid);		// session created
		void onLogon(SessionID sid);		// session logon successful
		void onLogout(SessionID sid);		// session logoff
		void toAdmin(Message msg, SessionID sid); // administrative message sent
		void toApp(Message msg, SessionID sid); // application message sent
		void fromAdmin(Message msg, SessionID sid); // administrative message received
		void fromApp(Message msg, SessionID sid); // application message received
		void onEventLog(string msg);    // valuable log message
		/// <summary>
		/// Receives a text description of the failure rather than a session ID.
		/// </summary>
		void onConnectFailed(string msg);
	}
}
