/*
 * Drives outgoing FIX connections. onStart loops until stopped and calls connect() whenever
 * m_reconnectInterval seconds have passed since m_lastConnect. When asked to connect a session,
 * doConnect opens a socket, wraps it in a ThreadedSocketConnection and starts a socketThread that
 * reads until the connection fails or the initiator stops. Threads are tracked per socket in
 * m_threads so onStop can shut down their sockets and join them. Once the interval differs from
 * the configured one, attempts are counted and the interval steps from 10 seconds to one less than
 * configured, and then onLogout is called.
 */
namespace QuickFix
{
using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Threading;
using QuickFixConversionEx;

/// <summary>
/// Thread-based socket initiator
/// </summary>
public class ThreadedSocketInitiator : Initiator
{
    /*
     * SocketInitiator object is being used by multiple threads:
     *   - initiator thread - the thread where socket initiator is running
     *   - notification thread - thread created by .NET runtime and used when notifying that connection was accepted
     *
     * Note: boolean and integer accesses are atomic in .NET
     */

    #region Public Methods

    public ThreadedSocketInitiator(Application application, MessageStoreFactory factory, SessionSettings settings)
        : base(application, factory, settings)
    {
        m_reconnectInterval = 30;
        m_connector = new SocketConnector(1);
        m_connections = new Dictionary<Socket, SocketConnection>();
        m_pendingConnections = new Dictionary<Socket, SocketConnection>();
        m_sessionToHostNum = new Dictionary<SessionID, Int32>();
        m_settings = settings;
        m_lastConnect = 0;
        // Both intervals start at 30 seconds, so attempt counting stays off until
        // setReconnectInterval sets a different interval.
        _originalDisconnectInterval = 30;
        _numberOfReconnects = 0;
        m_reconnectInterval = 30;
    }

    /// <summary>
    /// Constructor for initiator.  Requires a valid setting dictionary.
    /// </summary>
    /// <param name="application">Application object</param>
    /// <param name="factory">message store factory</param>
    /// <param name="settings">SessionSettings to define the session.  With no messagefactory, the default FIX MessageFactory will be used.</param>
    /// <exception cref="ConfigError">Required settings are missing or values are incorrect</exception>  
    public ThreadedSocketInitiator(Application application, MessageStoreFactory factory, SessionSettings settings, LogFactory logFactory)
        : base(application, factory, settings, logFactory)
    {
        m_connector = new SocketConnector(1);
        m_connections = new Dictionary<Socket, SocketConnection>();
        m_pendingConnections = new Dictionary<Socket, SocketConnection>();
        m_sessionToHostNum = new Dictionary<SessionID, Int32>();
        m_settings = settings;
        m_lastConnect = 0;
        _originalDisconnectInterval = 30;
        _numberOfReconnects = 0;
        m_reconnectInterval = 30;
    }

    /// <summary>
    /// Constructor for initiator.  Requires a valid setting dictionary.
    /// </summary>
    /// <param name="application">Application object</param>
    /// <param name="factory">message store factory</param>
    /// <param name="settings">Settings objext</param>
    /// <param name="messagefactory"> </param>
    /// <exception cref="ConfigError">Required settings are missing or values are incorrect</exception>  
    public ThreadedSocketInitiator(Application application, MessageStoreFactory factory, SessionSettings settings, LogFactory logFactory, MessageFactory messageFactory)
        : base(application, factory, settings, logFactory, messageFactory)
    {
        // m_application is replaced by a FixApplication built from the caller's application and
        // messageFactory; every callback this class makes goes through it.
        m_application = new FixApplication(application, messageFactory);
        m_connector = new SocketConnector(1);
        m_connections = new Dictionary<Socket, SocketConnection>();
        m_pendingConnections = new Dictionary<Socket, SocketConnection>();
        m_sessionToHostNum = new Dictionary<SessionID, Int32>();
        m_settings = settings;
        m_lastConnect = 0;
        _originalDisconnectInterval = 30;
        _numberOfReconnects = 0;
        m_reconnectInterval = 30;
    }

    #endregion

    #region Initiator Methods


    /// <summary>
    /// Releasing each established and pending connection unregisters its session; onStart calls
    /// this once the loop ends.
    /// </summary>
    protected void Release()
    {
        foreach (KeyValuePair<Socket, SocketConnection> iter in m_connections)
        {
            iter.Value.Release();
        }

        foreach (KeyValuePair<Socket, SocketConnection> iter in m_pendingConnections)
        {
            iter.Value.Release();
        }
    }



    public override void onConfigure(SessionSettings s)
    {
        try
        {
            // A missing or unreadable ReconnectInterval keeps the 30-second default. When present,
            // it becomes both the current and the reference interval, so attempt counting stays
            // off.
            m_reconnectInterval = (int)s.get().getLong(SessionSettings.RECONNECT_INTERVAL);
            _originalDisconnectInterval = m_reconnectInterval;
        }
        catch (Exception)
        {
        }
        if (s.get().has(SessionSettings.SOCKET_NODELAY))
        {
            m_noDelay = s.get().getBool(SessionSettings.SOCKET_NODELAY);
        }
    }

    public override void onInitialize(SessionSettings s)
    {
    }

    /// <summary>
    /// Starts the initiator.  This function will continue to run until the stop() function is called.
    /// </summary>
    public override void onStart()
    {

        while (!isStopped())    // While the class is running
        {
            // Seconds since the DateTime tick origin. m_lastConnect starts at 0, so the first pass
            // always connects.
            long dt = DateTime.Now.Ticks;
            TimeSpan ts = new TimeSpan(dt);
            Double nowTime = ts.TotalSeconds;
            if ((nowTime - m_lastConnect) >= m_reconnectInterval)   // Connect if it's time
            {
                connect();

                m_lastConnect = nowTime;
                // Counting runs only while the interval differs from the configured one. With 30
                // configured and setReconnectInterval(5), the first five attempts keep 5 s between
                // them, the next five 10 s and the next fifteen 29 s; the 26th resets the count
                // and calls onLogout. The interval stays at 29, which still differs from 30, so
                // the cycle repeats starting at 29 s.
                if (m_reconnectInterval != _originalDisconnectInterval)
                {// Count the reconnect attempt
                    if (_numberOfReconnects < 5)
                    {
                        _numberOfReconnects++;
                    }
                    else if (_numberOfReconnects < 10)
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
                        // onLogout receives a SessionID built from fixed text, not the ID of any
                        // real session.
                        SessionID _sessionID = new SessionID("Reconnect limit reached", "Dummy session", "Dummy session", "LEC4 Reconnect limit reached");
                        m_application.onLogout(_sessionID);
                    }
                }
            }
            // The 1 ms sleep keeps the loop from spinning a full core between time checks.
            Thread.Sleep(1);
        }

        if (isStopped())
            Release();

        // Join the thread if it didn't close while it was polling m_connector
        if (m_origThread.IsAlive)
            m_origThread.Join(2500);
    }

    /// <summary>
    /// Called multiple times a second to see if the Initiator should continue executing.  Most of the class will
    /// use the isStopped function as you could be in the middle of a blocking operation. This function should 
    /// finish its run without blocking unless absolutely necessary.  If this function returns false onStop will
    /// be called.
    /// </summary>
    /// <returns>True will continue running, false will stop the initiator</returns>
    public override bool onPoll()
    {
        return false;
    }

    public override void onStop()
    {
        {
            QfMutex m = new QfMutex();
            m.qflock();

            DateTime startTime = DateTime.Now;
            long time = startTime.Ticks;
            long curTime = 0;

            // Busy-waits up to 500 ms for sessions to log out, leaving early once isLoggedOn turns
            // false.
            while (isLoggedOn())
            {
                curTime = DateTime.Now.Ticks;
                if (curTime - TimeSpan.TicksPerMillisecond * 500 >= time)		// Wait 0.5 seconds for graceful logout
                    break;
            }

            // Kill all threads if they haven't closed already
            IDictionary<Socket, Thread> cpy = new Dictionary<Socket, Thread>(m_threads);
            // cpy is a copy of m_threads, so later additions do not disturb the walk below, and
            // the Clear below empties m_threads itself. Each socket is shut down both ways and
            // closed first, so its reader's read fails and the thread can end within the 500 ms
            // join; a connection that has just ended may already be shut down, which is not an
            // error here.
            foreach (KeyValuePair<Socket, Thread> iter in cpy)
            {
                try { iter.Key.Shutdown(System.Net.Sockets.SocketShutdown.Both); } catch (SocketException) { }
                iter.Key.Close();
                if (iter.Value.IsAlive)
                    iter.Value.Join(500);
            }

            m_threads.Clear();
            m.qfunlock();
        }
    }

    /// <summary>
    /// Perform the actual socket connect.
    /// </summary>
    /// <param name="s">SessionID of the session to connect.</param>
    /// <param name="d">Dictionary with the Connect, Login, and SSL attributes associated with the session ID.</param>
    /// <returns>True if the operation completes, False if the servername could not be resolved.  A completed function does not mean that it completed successfully.</returns>
    public override bool doConnect(SessionID s, Dictionary d)
    {
        // Sessions outside their configured session time are not connected, and false is returned.
        Session quickFixSession = Session.lookupSession(s);
        if (!quickFixSession.isSessionTime())
            return false;
        Log _log = quickFixSession.getLog();

        HostAndPort HostAndPort = getHost(s, d);
        try
        {
            Socket socket = SocketInitiatorUtils.connectToSocket(d, HostAndPort, _log);
            // A null or unconnected socket returns false without calling setPending or starting a
            // thread.
            if (socket == null)
                return false;
            if (socket.Connected)
            {
                // Marks the session as pending; the reader thread later calls setConnected.
                setPending(s);

                // The initiator itself is passed as the connection's Log, which the connection
                // uses only when it has to resolve a session from a message.
                ThreadedSocketConnection connection = new ThreadedSocketConnection(
                    s,
                    socket,
                    getApplication(),
                    this);

                // The thread argument must be exactly this KeyValuePair type, because socketThread
                // unboxes it as that type.
                KeyValuePair<ThreadedSocketInitiator, ThreadedSocketConnection> pair =
                    new KeyValuePair<ThreadedSocketInitiator, ThreadedSocketConnection>(this, connection);

                QfMutex m = new QfMutex();
                m.qflock();
                System.Threading.Thread t = new System.Threading.Thread(socketThread);
                t.Start(pair);
                // Kept under the socket so that onStop can close it and join this thread.
                addThread(socket, t );
                m.qfunlock();

                return true;
            }
        }
        catch (Exception e)
        {
            // Any exception during connect or setup is sent to the session log, the application's
            // event log and onConnectFailed, and false is returned.
            string err = "Connecting failed for " +
                HostAndPort.Host + " on port " +
                HostAndPort.Port + " error:" + e.Message;
            _log.onEvent(err);
            m_application.onEventLog(err);
            m_application.onConnectFailed(err);
            return false;
        }
        return false;
    }

    protected void addThread(Socket s, Thread t)
    {
        QfMutex m = new QfMutex();
        m.qflock();
        // A thread already stored for the same socket is replaced instead of causing a
        // duplicate-key exception.
        if(m_threads.ContainsKey(s))
            m_threads[s] = t;
        else
            m_threads.Add( s, t );
        m.qfunlock();
    }

    protected void removeThread(Socket s)
    {
        QfMutex m = new QfMutex();
        m.qflock();
        if (m_threads.ContainsKey(s))
            m_threads.Remove(s);
        m.qfunlock();
    }

    public override void setReconnectInterval(int newinterval, bool reconnectNow)
    {
        // A new interval resets the attempt count. With reconnectNow, it connects at once and
        // restarts the timer from now; otherwise the next onStart or onTimeout pass waits for the
        // new interval to pass since the last attempt.
        m_reconnectInterval = newinterval;
        _numberOfReconnects = 0;
        if (reconnectNow)
        {
            long dt = DateTime.Now.Ticks;
            TimeSpan ts = new TimeSpan(dt);
            Double nowTime = ts.TotalSeconds;
            connect();
            m_lastConnect = nowTime;
        }
    }

    #endregion
    #region Network Communcation Functions

    /// <summary>
    /// This function will do the work of reading data from the socket and processing
    /// the FIX messages.
    /// </summary>
    /// <param name="data">The SocketInitiator that we're running the thread in.</param>
    public static void socketThread(Object data)
    {
        KeyValuePair<ThreadedSocketInitiator, ThreadedSocketConnection> pair =
                            (KeyValuePair<ThreadedSocketInitiator, ThreadedSocketConnection>)data;
        ThreadedSocketInitiator initiator = pair.Key;

        ThreadedSocketConnection connection = pair.Value;
        // The session comes from the connection, so this thread needs a connection whose session
        // was found when it was constructed.
        SessionID sessionID = connection.getSession().getSessionID();
        Session qfSession = Session.lookupSession(sessionID);

        // The session is marked connected and run through next() once before any data is read.
        initiator.setConnected(sessionID);
        qfSession.next();

        Socket s = connection.getSocket();
        // Each read waits at most one second, so a stop is noticed within about a second; a false
        // read ends the loop.
        while (!initiator.isStopped())
        {
            if (!connection.read())
                break;
        }
        // While stopping, onStop clears m_threads itself, so the entry is removed here only when
        // the connection failed.
        if (!initiator.isStopped())
        {
            initiator.removeThread(s);
            
        }

        initiator.setDisconnected(sessionID);
    }

    #endregion
    #region Private Methods

    protected HostAndPort getHost(SessionID s, Dictionary d)
    {
        return SocketInitiatorUtils.getFixHostAndPort(s, d, m_sessionToHostNum);
    }

    #endregion
    #region Private Members

    /// <summary>
    /// Looks the socket up in both maps; if it is in both, the pending entry wins. An unknown
    /// socket is simply removed from both maps.
    /// </summary>
    public virtual void onDisconnect(SocketConnector conn, Socket s)
    {

        SocketConnection connection = null;
        if (m_connections.ContainsKey(s))
            connection = m_connections[s];

        if (m_pendingConnections.ContainsKey(s))
            connection = m_pendingConnections[s];

        if (connection == null)
        {
            m_connections.Remove(s);
            m_pendingConnections.Remove(s);
            return;
        }
        // setDisconnected runs before and after the session disconnect. Release then unregisters
        // the session, and the socket is removed from both maps.
        setDisconnected(connection.getSession().getSessionID());

        Session quickFixSession = connection.getSession();
        if (quickFixSession != null)
        {
            
            quickFixSession.disconnect();
            setDisconnected(quickFixSession.getSessionID());
        }
        
        connection.Release();
        connection = null;
        m_connections.Remove(s);
        m_pendingConnections.Remove(s);
    }

    public void onError(SocketConnector connector)
    {
        // Errors follow the same path as a timeout, so they can also trigger a reconnect attempt.
        onTimeout(connector);
    }

    /// <summary>
    /// Uses the same interval check and attempt stepping as onStart, then passes the timeout on to
    /// every established connection but not to pending ones.
    /// </summary>
    public void onTimeout(SocketConnector conn)
    {
        long dt = DateTime.Now.Ticks;
        TimeSpan ts = new TimeSpan(dt);
        Double nowTime = ts.TotalSeconds;
        if ((nowTime - m_lastConnect) >= m_reconnectInterval)   // Connect if it's time
        {
            connect();

            m_lastConnect = nowTime;
            if (m_reconnectInterval != _originalDisconnectInterval)
            {// Count the reconnect attempt
                if (_numberOfReconnects < 5)
                {
                    _numberOfReconnects++;
                }
                else if (_numberOfReconnects < 10)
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
                    SessionID _sessionID = new SessionID("Reconnect limit reached", "Dummy session", "Dummy session", "LEC4 Reconnect limit reached");
                    m_application.onLogout(_sessionID);
                }
            }
        }


        foreach (KeyValuePair<Socket, SocketConnection> i in m_connections)
        {
            i.Value.onTimeout();
        }
    }

    #endregion

    #region Private Members
    protected SocketConnector m_connector;
    private IDictionary<Socket, SocketConnection> m_connections;
    protected IDictionary<Socket, SocketConnection> m_pendingConnections;
    private SessionSettings m_settings;
    private IDictionary<SessionID, Int32> m_sessionToHostNum;
    /// <summary>
    /// Shared with onStop, which shuts down and joins the thread of each socket; addThread and
    /// removeThread change it under QfMutex.
    /// </summary>
    protected IDictionary<Socket, Thread> m_threads = new Dictionary<Socket, Thread>();

    /// <summary>
    /// Seconds between connect attempts; while it differs from _originalDisconnectInterval,
    /// attempts are counted.
    /// </summary>
    private int m_reconnectInterval = 30;
    /// <summary>
    /// Time of the last attempt in seconds since the DateTime tick origin; the starting 0 makes the
    /// first check pass.
    /// </summary>
    private Double m_lastConnect;
    protected bool m_noDelay;
    private int _numberOfReconnects;
    private int _originalDisconnectInterval;
    #endregion
}
}
