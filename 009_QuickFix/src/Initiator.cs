/*
 * Base of the classes that open connections. It creates a Session for every configured session
 * whose ConnectionType is initiator and tracks each one as disconnected, pending or connected.
 * start() runs onStart on a thread of its own; connect() asks doConnect for every disconnected
 * session that is enabled and inside its session time. stop() logs the sessions out, gives the
 * logouts up to ten seconds and the connections they end up to two more, and then stops the
 * subclass. It is also a Log, writing to the global log of the log factory, for the connections
 * that have no session yet.
 */
using System;
using System.Collections.Generic;
using System.Threading;

namespace QuickFix
{
    public abstract class Initiator : Log
    {
        protected Application m_application;
        protected Thread m_origThread;

        private SessionSettings m_settings;
        private Log m_log;
        private Dictionary<SessionID, Session> m_sessions = new Dictionary<SessionID, Session>();
        private HashSet<SessionID> m_pending = new HashSet<SessionID>();
        private HashSet<SessionID> m_connected = new HashSet<SessionID>();
        private HashSet<SessionID> m_disconnected = new HashSet<SessionID>();
        private object m_mutex = new object();
        private volatile bool m_stop = true;

        public Initiator(Application application, MessageStoreFactory storeFactory, SessionSettings settings)
            : this(application, storeFactory, settings, null, new DefaultMessageFactory())
        {
        }

        public Initiator(Application application, MessageStoreFactory storeFactory, SessionSettings settings, LogFactory logFactory)
            : this(application, storeFactory, settings, logFactory, new DefaultMessageFactory())
        {
        }

        public Initiator(Application application, MessageStoreFactory storeFactory, SessionSettings settings, LogFactory logFactory, MessageFactory messageFactory)
        {
            m_application = application;
            m_settings = settings;
            if (logFactory != null)
                m_log = logFactory.create(true);
            foreach (SessionID sessionID in settings.getSessions())
            {
                Dictionary dictionary = settings.get(sessionID);
                if (dictionary.getString(SessionSettings.CONNECTION_TYPE) != "initiator")
                    continue;
                m_sessions[sessionID] = new Session(application, storeFactory, sessionID, dictionary, logFactory, messageFactory, true);
                m_disconnected.Add(sessionID);
            }
            if (m_sessions.Count == 0)
                throw new ConfigError("No sessions defined for initiator");
        }

        public abstract void onConfigure(SessionSettings s);
        public abstract void onInitialize(SessionSettings s);
        public abstract void onStart();
        public abstract bool onPoll();
        public abstract void onStop();
        public abstract bool doConnect(SessionID s, Dictionary d);
        public abstract void setReconnectInterval(int newinterval, bool reconnectNow);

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
            bool wasLoggedOn = isLoggedOn();
            List<Session> enabled = new List<Session>();
            foreach (Session session in m_sessions.Values)
            {
                if (session.isEnabled())
                {
                    enabled.Add(session);
                    session.logout();
                }
            }
            for (int wait = 0; wait < 100 && isLoggedOn(); wait++)
                Thread.Sleep(100);
            // A logout ends the connection; its reader thread finishes its own bookkeeping before
            // the subclass is told to stop.
            for (int wait = 0; wait < 20 && wasLoggedOn && isConnected(); wait++)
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

        private bool isConnected()
        {
            lock (m_mutex)
                return m_pending.Count > 0 || m_connected.Count > 0;
        }

        public bool isLoggedOn()
        {
            foreach (SessionID sessionID in copyOf(m_connected))
                if (m_sessions[sessionID].isLoggedOn())
                    return true;
            return false;
        }

        /// <summary>
        /// Calls doConnect for each disconnected session that may connect now; doConnect is
        /// called without holding the lock, since it may wait for the network.
        /// </summary>
        public void connect()
        {
            foreach (SessionID sessionID in copyOf(m_disconnected))
            {
                Session session = m_sessions[sessionID];
                if (session.isEnabled() && session.isSessionTime())
                    doConnect(sessionID, m_settings.get(sessionID));
            }
        }

        private List<SessionID> copyOf(HashSet<SessionID> set)
        {
            lock (m_mutex)
                return new List<SessionID>(set);
        }

        public void setPending(SessionID sessionID)
        {
            move(sessionID, m_pending);
        }

        public void setConnected(SessionID sessionID)
        {
            move(sessionID, m_connected);
        }

        public void setDisconnected(SessionID sessionID)
        {
            move(sessionID, m_disconnected);
        }

        private void move(SessionID sessionID, HashSet<SessionID> to)
        {
            lock (m_mutex)
            {
                m_pending.Remove(sessionID);
                m_connected.Remove(sessionID);
                m_disconnected.Remove(sessionID);
                to.Add(sessionID);
            }
        }

        /// <summary>
        /// The session of this initiator under sessionID, now sending through responder; null if
        /// there is none.
        /// </summary>
        public Session getSession(SessionID sessionID, Responder responder)
        {
            Session session;
            if (!m_sessions.TryGetValue(sessionID, out session))
                return null;
            session.setResponder(responder);
            return session;
        }

        public Application getApplication()
        {
            return m_application;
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
