/*
 * Listens on the accept ports named in the session settings and gives each accepted socket a
 * SocketConnection for the sessions configured on that port. onInitialize groups sessions by port
 * in m_portToSessions and registers each port with a SocketServer. The server's block method calls
 * back into this class through the SocketServer.Strategy methods, and those callbacks share
 * m_connections, which maps each accepted socket to its connection. onStart runs a blocking accept
 * loop until the acceptor is stopped. onPoll does one non-blocking pass per call. Both keep
 * serving logged-on sessions for at most 5 seconds before giving up.
 */
using System;
using System.Threading;
using System.Collections.Generic;
using System.Net.Sockets;

namespace QuickFix
{
	/// <summary>
	/// Accepts socket connections and manages FIX session connectivity.
	/// </summary>
	public class SocketAcceptor : Acceptor, SocketServer.Strategy
	{
		/// <summary>
		/// Created again by onInitialize. onStart and onPoll return early when it is null.
		/// </summary>
		private SocketServer m_pServer = null;
		/// <summary>
		/// Maps each accept port to every session configured on it. onConnect hands the whole list
		/// to a new connection, which picks the real session from its first message.
		/// </summary>
		private IDictionary<Int32, List<SessionID>> m_portToSessions = null;
		/// <summary>
		/// One entry per accepted socket: added by onConnect, removed by onDisconnect, and walked
		/// by Release and onTimeout.
		/// </summary>
		private IDictionary<Socket, SocketConnection> m_connections = null;
		private SessionSettings m_settings;
		private double m_stopStartSeconds = 0;

		public SocketAcceptor(Application application, MessageStoreFactory factory, SessionSettings settings)
			: base(application, factory, settings)
		{
			m_settings = settings;
			m_pServer = new SocketServer(0);
			m_portToSessions = new Dictionary<int, List<SessionID>>();
			m_connections = new Dictionary<Socket, SocketConnection>();
		}

		public SocketAcceptor(Application application, MessageStoreFactory factory, SessionSettings settings, LogFactory logFactory)
			: base(application, factory, settings, logFactory)
		{
			m_settings = settings;
			m_pServer = new SocketServer(0);
			m_portToSessions = new Dictionary<int, List<SessionID>>();
			m_connections = new Dictionary<Socket, SocketConnection>();
		}

		/// <summary>
		/// Unlike the other two constructors, this one does not create m_pServer; it stays null
		/// until onInitialize creates it.
		/// </summary>
		public SocketAcceptor(Application application, MessageStoreFactory factory, SessionSettings settings, LogFactory logFactory,
			 MessageFactory messageFactory)
			: base(application, factory, settings, logFactory, messageFactory)
		{
			m_settings = settings;
			m_portToSessions = new Dictionary<int, List<SessionID>>();
			m_connections = new Dictionary<Socket, SocketConnection>();
		}


		/// <summary>
		/// Releases every connection, which unregisters its bound session. The map itself is not
		/// cleared.
		/// </summary>
		protected void Release()
		{
			foreach (KeyValuePair<Socket, SocketConnection> entry in m_connections)
			{
				entry.Value.Release();
			}
		}

		public override void onConfigure(SessionSettings s)
		{
		}

		/// <summary>
		/// Each session's accept port is added to the server. Sessions that share a port share one
		/// list in m_portToSessions.
		/// </summary>
		public override void onInitialize(SessionSettings s)
		{
			int port = 0;
			bool reuse = false;
			bool noDelay = false;

			try
			{
				m_pServer = new SocketServer(0);

				List<SessionID> sessions = s.getSessions();
				
				foreach (SessionID id in sessions)
				{
                    // A setting missing from a session keeps the value read for the previous
                    // session in the list, and the port starts at 0.
                    if (s.get(id).has(SessionSettings.SOCKET_ACCEPT_PORT))
                        port = (int)s.get(id).getLong(SessionSettings.SOCKET_ACCEPT_PORT);
                    if (s.get(id).has(SessionSettings.SOCKET_REUSE_ADDRESS))
                        reuse = s.get(id).getBool(SessionSettings.SOCKET_REUSE_ADDRESS);
                    if (s.get(id).has(SessionSettings.SOCKET_NODELAY))
                        noDelay = s.get(id).getBool(SessionSettings.SOCKET_NODELAY);
					List<SessionID> list = null;
                    if (m_portToSessions.ContainsKey(port))
						m_portToSessions[port].Add(id);
					else
					{
						list = new List<SessionID>();
						list.Add(id);
						m_portToSessions.Add(port, list);
					}

                    // For a port that is already registered, SocketServer.add returns the existing
                    // socket, so only the first session on a port decides its reuse and no-delay
                    // options.
                    m_pServer.add(port, reuse, noDelay);
				}
			}
			catch (SocketException e)
			{
				// The message names the port of the session that was being processed when the
				// socket call failed.
				throw new RuntimeError("Unable to create, bind, or listen to port " + port
					 + " (" + e.Message + ")");
			}
		}

		/// <summary>
		/// Accept connections and process messages targeted at acceptor sessions.
		/// </summary>
		public override void onStart()
		{
            // block returns false only when the server holds a null socket, so in practice this
            // loop runs until the acceptor is stopped.
            while (!isStopped() && m_pServer != null && m_pServer.block(this))
            {
                Thread.Sleep(1);
            }

            // If stop() was called, no one will have access to m_pServer anymore.
            //No point in continuing with the rest of this stuff, where we are referencing m_pServer
            if( m_pServer == null )
                return;
            

            Int64 firstTicks = 0;
            Int64 secondTicks = 0;

            // DateTime ticks are 100 ns units, so TotalSeconds gives seconds since year 1. The
            // difference of two readings is the elapsed time; for example, 5 seconds is 50,000,000
            // ticks.
            firstTicks = DateTime.Now.Ticks;
            TimeSpan processStartTime = new TimeSpan(firstTicks);
            double processStartSeconds = processStartTime.TotalSeconds;

            // Keeps serving while a session is logged on, but for no more than 5 seconds after the
            // accept loop ended.
            while (isLoggedOn())
            {
                m_pServer.block( this );
                secondTicks = DateTime.Now.Ticks;
                TimeSpan processEndTime = new TimeSpan(secondTicks);
                double processEndSeconds = processEndTime.TotalSeconds;
                if (processEndSeconds - processStartSeconds >= 5)
                    break;
            }

            // The listening sockets, the monitor and all connections are released only when the
            // acceptor was stopped.
            if (isStopped())
            {
                m_pServer.close();
                m_pServer.Release();
                Release();
            }

            // Waits at most 2.5 seconds for m_origThread if it is still running.
            if (m_origThread.IsAlive)
            {
                m_origThread.Join(2500);
            }
        }
		
        /// <summary>
        /// Returns false to end polling: when there is no server, or once stopped, when no session
        /// is logged on or 5 seconds have passed since the stop was first seen.
        /// </summary>
        public override bool onPoll()
        {
            if (m_pServer==null) return false;
 
            Int64 firstTicks = 0;
            Int64 secondTicks = 0;
            double processStartSeconds = 0;
            double processEndSeconds = 0;

            if (isStopped())
            {
                // Zero means the stop time has not been recorded yet. It is recorded once per
                // stop, so the 5-second window counts from the first poll after the stop.
                if (m_stopStartSeconds == 0)
                {
                    firstTicks = DateTime.Now.Ticks;
                    TimeSpan processStartTime = new TimeSpan(firstTicks);
                    m_stopStartSeconds = processStartTime.TotalSeconds;
                }
                processStartSeconds = m_stopStartSeconds;
                if (!isLoggedOn())
                {
                        return false;
                }
                else
                {
                	secondTicks = DateTime.Now.Ticks;
                	TimeSpan processEndTime = new TimeSpan(secondTicks);
                	processEndSeconds = processEndTime.TotalSeconds;
                	if (processEndSeconds - processStartSeconds >= 5)
                	   return false;
                }
            }
            else
                m_stopStartSeconds = 0;
            
            // The true argument makes the monitor poll instead of waiting.
            m_pServer.block(this, true);
            return true;
        }

		public override void onStop()
		{
			Release();
		}

		public void onConnect(SocketServer server, Socket portSock, Socket sSock)
		{
			// Null or already disconnected sockets are ignored, and a socket that is already
			// mapped keeps its existing connection.
			if (sSock == null || !sSock.Connected)
				return;

			if (!m_connections.ContainsKey(sSock))
			{
				// The listening socket identifies the port, and the port gives the candidate
				// sessions for this connection.
				int port = server.sockToPort(portSock);
				List<SessionID> sessions = m_portToSessions[port];
				m_connections[sSock] = new SocketConnection(sSock, sessions,
                                                            server.getMonitor());

                String msg = "Accepted connection from "
                    + sSock.RemoteEndPoint.ToString() + " on port " + port;
                // The accept event is logged through the first session configured on the port,
                // because the connection has no session of its own yet.
                Session.lookupSession(sessions[0]).getLog().onEvent(msg);
			}
		}

		public void onWrite(SocketServer server, Socket s)
		{
			if (!m_connections.ContainsKey(s))
				return;

			SocketConnection connection = m_connections[s];
			// processQueue returns true once the queue is empty; only then are write notifications
			// turned off for the socket.
			if (connection.processQueue())
				connection.unsignal();
		}

		public bool onData(SocketServer server, Socket s)
		{
			if (!m_connections.ContainsKey(s))
				return false;

			SocketConnection connection = m_connections[s];
			if (server == null)
				return false;

			// Unknown sockets and a null server give false without reading.
			return connection.read(this, server);
		}

		public virtual void onDisconnect(SocketServer server, Socket s)
		{

			SocketConnection connection = null;
			if (m_connections.ContainsKey(s))
				connection = m_connections[s];

			// For a socket with no connection, only the map entry is removed.
			if (connection == null)
			{
				m_connections.Remove(s);
				return;
			}

			// The bound session is disconnected before the connection unregisters it and the
			// socket is forgotten.
			Session session = connection.getSession();
			if (session != null)
				session.disconnect();

			connection.Release();
			connection = null;
			m_connections.Remove(s);
		}

		public void onError(SocketServer server)
		{
		}

		public void onTimeout(SocketServer server)
		{
			// Lets each connection's bound session run next() without a message.
			foreach (KeyValuePair<Socket, SocketConnection> entry in m_connections)
			{
				entry.Value.onTimeout();
			}
		}
	}
}
