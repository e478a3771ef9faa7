/*
 * Base of the classes that accept connections. It creates a Session for every configured session
 * whose ConnectionType is acceptor; a connection finds its session from the first message it
 * receives. start() runs onStart on a thread of its own; stop() logs the sessions out, gives the
 * logouts up to ten seconds, and then stops the subclass. It is also a Log, writing to the global
 * log of the log factory, for connections that have no session yet.
 */
using System.Collections.Generic;
using System.Threading;

namespace QuickFix
{
    public abstract class Acceptor : Log
    {
        protected Application m_application;
        protected Thread m_origThread;

        private SessionSettings m_settings;
        private Log m_log;
        private Dictionary<SessionID, Session> m_sessions = new Dictionary<SessionID, Session>();
        private volatile bool m_stop = true;

        public Acceptor(Application application, MessageStoreFactory storeFactory, SessionSettings settings)
            : this(application, storeFactory, settings, null, new DefaultMessageFactory())
        {
        }

        public Acceptor(Application application, MessageStoreFactory storeFactory, SessionSettings settings, LogFactory logFactory)
            : this(application, storeFactory, settings, logFactory, new DefaultMessageFactory())
        {
        }

        public Acceptor(Application application, MessageStoreFactory storeFactory, SessionSettings settings, LogFactory logFactory, MessageFactory messageFactory)
        {
            m_application = application;
            m_settings = settings;
            if (logFactory != null)
                m_log = logFactory.create(true);
            foreach (SessionID sessionID in settings.getSessions())
            {
                Dictionary dictionary = settings.get(sessionID);
                if (dictionary.getString(SessionSettings.CONNECTION_TYPE) != "acceptor")
                    continue;
                m_sessions[sessionID] = new Session(application, storeFactory, sessionID, dictionary, logFactory, messageFactory, false);
            }
            if (m_sessions.Count == 0)
                throw new ConfigError("No sessions defined for acceptor");
        }

        public abstract void onConfigure(SessionSettings s);
        public abstract void onInitialize(SessionSettings s);
        public abstract void onStart();
        public abstract bool onPoll();
        public abstract void onStop();

        public void start()
        {
            m_stop = false;
            m_origThread = Thread.CurrentThread;
            onConfigure(m_settings);
            onInitialize(m_settings);
            Thread thread = new Thread(onStart);
            thread.IsBackground = true;
            thread.Start();
        }

        public void stop()
        {
            if (isStopped())
                return;
            List<Session> enabled = new List<Session>();
            foreach (Session session in m_sessions.Values)
            {
                if (session.isEnabled())
                {
                    enabled.Add(session);
                    session.logout();
                    Session.unregisterSession(session.getSessionID());
                }
            }
            for (int wait = 0; wait < 100 && isLoggedOn(); wait++)
                Thread.Sleep(100);
            m_stop = true;
            onStop();
            foreach (Session session in enabled)
                session.logon();
        }

        public bool isStopped()
        {
            return m_stop;
        }

        public bool isLoggedOn()
        {
            foreach (Session session in m_sessions.Values)
                if (session.isLoggedOn())
                    return true;
            return false;
        }

        public Application getApplication()
        {
            return m_application;
        }

        /// <summary>
        /// The session a Logon is addressed to, now sending through responder; null for any other
        /// message or an unknown session.
        /// </summary>
        public Session getSession(string msg, Responder responder)
        {
            Session session = Session.lookupSession(msg, true);
            if (session == null || !m_sessions.ContainsValue(session) || !msg.Contains("\x0001" + "35=A\x0001"))
                return null;
            session.setResponder(responder);
            return session;
        }

        #region Log Members

        public void clear()
        {
            if (m_log != null) m_log.clear();
        }

        public void onIncoming(string val)
        {
            if (m_log != null) m_log.onIncoming(val);
        }

        public void onOutgoing(string val)
        {
            if (m_log != null) m_log.onOutgoing(val);
        }

        public void onEvent(string val)
        {
            if (m_log != null) m_log.onEvent(val);
        }

        #endregion
    }
}
