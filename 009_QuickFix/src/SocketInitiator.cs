/*
 * Drives outgoing sessions: connect() from the base Initiator calls doConnect for each session,
 * which opens a socket and files a SocketConnection under it as pending. The connector's monitor
 * then calls back here: a completed connect moves the connection to m_connections, reads and
 * writes go to that connection, and a disconnect releases it. Each timeout or monitor error runs
 * onTimeout, which retries connect() once per reconnect interval and moves that interval through a
 * backoff schedule. onStart runs this loop on the calling thread until stopped; onPoll runs one
 * pass for callers that loop themselves.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Sockets;
using QuickFixConversionEx;

namespace QuickFix
{
    public class SocketInitiator : Initiator, SocketConnector.Strategy
    {
        /// <summary>
        /// Seconds between reconnect attempts. It is 30 unless RECONNECT_INTERVAL is configured,
        /// and it is changed by setReconnectInterval and by the backoff in onTimeout.
        /// </summary>
        private int m_reconnectInterval = 30;
        /// <summary>
        /// Sockets whose connect has completed, mapped to their connection.
        /// </summary>
        private IDictionary<Socket, SocketConnection> m_connections;
        private SessionSettings m_settings;
        private IDictionary<SessionID, int> m_sessionToHostNum;
        /// <summary>
        /// Wall-clock seconds of the last reconnect; it starts at 0, so the first onTimeout always
        /// calls connect().
        /// </summary>
        private double m_lastConnect;
        /// <summary>
        /// Reconnects made while the interval differs from the original; this count picks the
        /// backoff stage.
        /// </summary>
        private int _numberOfReconnects;
        /// <summary>
        /// The configured interval, which the backoff compares against.
        /// </summary>
        private int _originalDisconnectInterval;

        protected SocketConnector m_connector;
        protected bool m_noDelay;
        /// <summary>
        /// Sockets still connecting; keyed by socket because monitor callbacks identify only the
        /// socket.
        /// </summary>
        protected IDictionary<Socket, SocketConnection> m_pendingConnections;
        private long startTime = 0;
        private double nStartTime = 0.0f;
        
        public SocketInitiator(Application application, MessageStoreFactory factory, SessionSettings settings )
            : base( application, factory, settings )
        {
            m_reconnectInterval = 30;
            // A one-second monitor timeout: each block() waits about a second at most, so
            // onTimeout runs roughly once a second when idle.
            m_connector = new SocketConnector(1);
            m_connections = new Dictionary<Socket, SocketConnection>();
            m_pendingConnections = new Dictionary<Socket, SocketConnection>();
            m_sessionToHostNum = new Dictionary<SessionID, int>();
            m_settings = settings;
            m_lastConnect = 0.0f;
            _originalDisconnectInterval = m_reconnectInterval;
            _numberOfReconnects = 0;
            m_reconnectInterval = _originalDisconnectInterval;
        }

        public SocketInitiator(Application application, MessageStoreFactory factory, SessionSettings settings
                            , LogFactory logFactory )
            : base( application, factory, settings, logFactory )
        {
            m_connector = new SocketConnector(1);
            m_connections = new Dictionary<Socket, SocketConnection>();
            m_pendingConnections = new Dictionary<Socket, SocketConnection>();
            m_sessionToHostNum = new Dictionary<SessionID, int>();

            m_settings = settings;
            m_lastConnect = 0.0f;
            _originalDisconnectInterval = m_reconnectInterval;
            _numberOfReconnects = 0;
            m_reconnectInterval = _originalDisconnectInterval;
        }

        public SocketInitiator(Application application, MessageStoreFactory factory, SessionSettings settings
                         , LogFactory logFactory, MessageFactory messageFactory)
            : base( application, factory, settings, logFactory, messageFactory )
        {
            // Replaces the application set by the base constructor with a FixApplication built
            // from it and messageFactory.
            m_application = new FixApplication(application, messageFactory);
            m_connector = new SocketConnector(1);
            m_connections = new Dictionary<Socket, SocketConnection>();
            m_pendingConnections = new Dictionary<Socket, SocketConnection>();
            m_sessionToHostNum = new Dictionary<SessionID, int>();

            m_settings = settings;
            m_lastConnect = 0.0f;
            _originalDisconnectInterval = m_reconnectInterval;
            _numberOfReconnects = 0;
            m_reconnectInterval = _originalDisconnectInterval;
        }

        /// <summary>
        /// Releases every connection, established and pending; the maps themselves are left as they
        /// are.
        /// </summary>
        protected void Release()
        {
            foreach (KeyValuePair<Socket, SocketConnection> i in m_connections)
                i.Value.Release();

            foreach (KeyValuePair<Socket, SocketConnection> j in m_pendingConnections)
                j.Value.Release();
        }

        public override void onConfigure( SessionSettings s )
        {
            try
            {
                // A missing setting throws and is ignored, which keeps 30 seconds. Storing the
                // value as the original too means backoff begins only after setReconnectInterval
                // changes it.
                m_reconnectInterval = (int)s.get().getLong( SessionSettings.RECONNECT_INTERVAL );
                _originalDisconnectInterval = m_reconnectInterval;
            }
            catch (Exception e)
            {
                // this is optional
            }

            if ( s.get().has(SessionSettings.SOCKET_NODELAY) )
            {
                m_noDelay = s.get().getBool( SessionSettings.SOCKET_NODELAY );
            }	
        }

        public override void onInitialize( SessionSettings s )
        {
            
        }

        /// <summary>
        /// Runs on the caller's thread until isStopped() is true; each pass sleeps 1 ms and then
        /// blocks for up to a second. Afterwards it keeps pumping for up to five seconds while
        /// still logged on, so a logout can finish, then releases sockets if stopped and waits up
        /// to 2.5 s for m_origThread.
        /// </summary>
        public override void onStart()
        {
            connect();
            while ( !isStopped() )
            {
                System.Threading.Thread.Sleep( 1 );
                m_connector.block( this );
            }
           
            // the main loop blocks while the session is logged on,
            // so this loop must be used to block until logout

            long begin = 0, now = 0;
            TimeSpan tspan;

            DateTime dateTimeBegin = System.DateTime.Now;
            begin = dateTimeBegin.Ticks;
            tspan = new TimeSpan(begin);
            double shutdownTime = tspan.TotalSeconds;
            while (isLoggedOn())
            {
                m_connector.block(this);

                now = System.DateTime.Now.Ticks;
                tspan = new TimeSpan(now);

                double nSeconds = tspan.TotalSeconds;

                // Example: with shutdownTime 1000.0 the loop ends on the first pass whose nSeconds
                // is 1005.0 or more, even if still logged on.
                if ((nSeconds - 5.0f) >= shutdownTime)
                     break;
            }
            

            // halt the main loop if we are supposed to be shutting down
            if ( isStopped() )
            {
                m_connector.Release();
                Release();
            }

            if ( m_origThread.IsAlive ) 
            {
                m_origThread.Join( 2500 );
            }
        }

        /// <summary>
        /// Returns false once stopped and logged off; otherwise it runs one block pass and returns
        /// true, so a caller's loop keeps calling until it gets false.
        /// </summary>
        public override bool onPoll()
        {
            long nowTime = 0;

            double nNowTime = 0.0f;
            if (isStopped())
            {
                TimeSpan tspan, tspanNow;

                if (startTime == 0)
                {
                    DateTime dateStart = System.DateTime.Now;
                    startTime = dateStart.Ticks;

                    tspan = new TimeSpan(startTime);
                    nStartTime = tspan.TotalSeconds;
                }

                if (!isLoggedOn())
                    return false;

                nowTime = System.DateTime.Now.Ticks;

                tspanNow = new TimeSpan(nowTime);
                nNowTime = tspanNow.TotalSeconds;
                if ((nNowTime - 5.0f) >= nStartTime)
                    return false;
            }
            else
                startTime = 0;

            m_connector.block(this);
            return true;
        }

        public override void onStop()
        {
            Release();
        }

        /// <summary>
        /// Returns false without trying when the session is outside its session time. On success
        /// the connection waits in m_pendingConnections until onConnect. Any exception is logged,
        /// reported through onEventLog and onConnectFailed, and gives false.
        /// </summary>
        public override bool doConnect( SessionID s, Dictionary d )
        {
            Session session = Session.lookupSession(s);

            if (!session.isSessionTime())
                return false;

            Log log = session.getLog();

            HostAndPort address =  getHost( s, d );
            try
            {
                Socket socket = SocketInitiatorUtils.connectToSocket( d, address, m_connector, m_noDelay, log );
                setPending( s );
                SocketConnection connection = new SocketConnection( this, s, socket,
                                                            m_connector.getMonitor() );
                // A socket that is already pending gets the new connection instead of a
                // duplicate-key exception.
                if ( !m_pendingConnections.ContainsKey( socket ) )
                    m_pendingConnections.Add( socket, connection );
                else
                    m_pendingConnections[ socket ] = connection;
                return true;
            }
            catch( Exception e )
            {
                string error =  "Connecting failed for " + address.Host + " on port "
                    + address.Port + " error:" + e.Message;
                log.onEvent(error);
                m_application.onEventLog( error );
                m_application.onConnectFailed( error );
                return false;
            }
        }

        /// <summary>
        /// Ignores sockets that were not pending. Moves the connection to the established map
        /// before marking the session connected, then calls its onTimeout right away.
        /// </summary>
        public void onConnect( SocketConnector sockConn, Socket s)
        {
            if (!m_pendingConnections.ContainsKey(s)) return;
            SocketConnection connection = m_pendingConnections[ s ];

            if ( !m_connections.ContainsKey(s) ) m_connections.Add( s, connection );
            else m_connections[s] = connection;

            m_pendingConnections.Remove(s);

            setConnected(connection.getSession().getSessionID());
            connection.onTimeout();
        }

        public void onWrite( SocketConnector connector, Socket s)
        {
            if ( !m_connections.ContainsKey(s) ) return ;
            SocketConnection connection = m_connections[ s ];
            
            // When processQueue returns true, unsignal takes the socket off the monitor's write
            // list.
            if ( connection.processQueue() )
                connection.unsignal();
        }

        /// <summary>
        /// Returns false for an unknown socket or a null connector, and ConnectorWrapper then calls
        /// onDisconnect.
        /// </summary>
        public bool onData( SocketConnector connector, Socket s)
        {
            if ( !m_connections.ContainsKey(s) ) return false;
            SocketConnection connection = m_connections[ s ];

            if ( connector == null ) return false;
            return connection.read( connector );
        }

        /// <summary>
        /// A socket found in both maps uses the pending connection. A socket in neither map is only
        /// removed from both. Otherwise the session is disconnected and marked so, the connection
        /// is released and the socket leaves both maps.
        /// </summary>
        public virtual void onDisconnect( SocketConnector conn, Socket s)
        {
            SocketConnection connection = null;
            if (m_connections.ContainsKey(s)) connection = m_connections[s];
            if (m_pendingConnections.ContainsKey(s)) connection = m_pendingConnections[s];
        
            if (connection == null)
            {
                m_connections.Remove(s);
                m_pendingConnections.Remove(s);
                return;
            }

            setDisconnected(connection.getSession().getSessionID());
            
            Session session = connection.getSession();
            if (session != null)
            {
                session.disconnect();
                setDisconnected(session.getSessionID());
            }

            connection.Release();
            connection = null; // Just Released so we don't mistakenly call Release() Again
            m_connections.Remove(s);
            m_pendingConnections.Remove(s);
        }

        /// <summary>
        /// Monitor-level errors take the same reconnect path as timeouts.
        /// </summary>
        public void onError( SocketConnector connector )
        {
            onTimeout( connector );
        }

        /// <summary>
        /// The monitor calls this about once a second. Once m_reconnectInterval seconds have passed
        /// since m_lastConnect, it calls connect() and, if the interval differs from the configured
        /// one, moves the backoff on. Every pass also calls onTimeout on each established
        /// connection.
        /// </summary>
        public void onTimeout( SocketConnector conn )
        {
            //  Keeping track of time
            long begin = DateTime.Now.Ticks;
            TimeSpan tspan = new TimeSpan(begin);
            double nSeconds = tspan.TotalSeconds;

            if ((nSeconds - m_lastConnect) >= m_reconnectInterval)
            {
                connect();
                m_lastConnect = nSeconds;

                // Example with a configured 30 after setReconnectInterval(5, false): attempts 1-5
                // only count; attempts 6-10 set the interval to 10; attempts 11-25 set it to 29;
                // attempt 26 resets the count and reports onLogout with a SessionID whose text
                // says the reconnect limit was reached. Each new interval applies from the
                // following attempt.
                if (m_reconnectInterval != _originalDisconnectInterval)
                {
                    // Recovery back to normal mode using original reconnect interval
                    if (_numberOfReconnects < 5)
                        _numberOfReconnects++;
                    else if(_numberOfReconnects < 10)
                    {
                        _numberOfReconnects++;
                        m_reconnectInterval = 10;
                    }
                    else if (_numberOfReconnects < 25)
                    {
                        _numberOfReconnects++;
                        m_reconnectInterval = _originalDisconnectInterval - 1;
                    }
                    else
                    {
                        _numberOfReconnects = 0;
                        SessionID g_SessionID = new SessionID("Reconnect limit reached", "Dummy session", "Dummy session", 
                                                                "LEC4 Reconnect limit reached");
                        m_application.onLogout(g_SessionID);
                    }
                        

                }
            }

            foreach (KeyValuePair<Socket, SocketConnection> it in m_connections)
            {
                it.Value.onTimeout();
            }
        }
        /// <summary>
        /// Leaves the choice of host to SocketInitiatorUtils and passes it the per-session
        /// host-number map kept by this initiator.
        /// </summary>
        protected HostAndPort getHost(SessionID s, Dictionary d)
        {
            return SocketInitiatorUtils.getFixHostAndPort(s, d, m_sessionToHostNum);
        }

        /// <summary>
        /// Resets the backoff count. With reconnectNow it connects at once and restarts the
        /// interval from now; otherwise the next onTimeout measures the new interval from the last
        /// attempt.
        /// </summary>
        public override void setReconnectInterval(int newinterval, bool reconnectNow)
        {
            m_reconnectInterval = newinterval;
            _numberOfReconnects = 0;
            if (reconnectNow)
            {
                long begin = DateTime.Now.Ticks;
                TimeSpan tspan = new TimeSpan(begin);
                double nSeconds = tspan.TotalSeconds;
                connect();
                m_lastConnect = nSeconds;
            }
        }
    }
}
