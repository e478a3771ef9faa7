/*
 * The Application that an initiator or acceptor given a message factory calls: it hands every
 * callback on to the application it wraps.
 */
namespace QuickFix
{
    public class FixApplication : Application
    {
        private Application m_application;

        public FixApplication(Application application, MessageFactory messageFactory)
        {
            m_application = application;
        }

        public void onCreate(SessionID sid) { m_application.onCreate(sid); }
        public void onLogon(SessionID sid) { m_application.onLogon(sid); }
        public void onLogout(SessionID sid) { m_application.onLogout(sid); }
        public void toAdmin(Message msg, SessionID sid) { m_application.toAdmin(msg, sid); }
        public void toApp(Message msg, SessionID sid) { m_application.toApp(msg, sid); }
        public void fromAdmin(Message msg, SessionID sid) { m_application.fromAdmin(msg, sid); }
        public void fromApp(Message msg, SessionID sid) { m_application.fromApp(msg, sid); }
        public void onEventLog(string msg) { m_application.onEventLog(msg); }
        public void onConnectFailed(string msg) { m_application.onConnectFailed(msg); }
    }
}
