/*
 * Accepts incoming connections for every configured session. onInitialize groups sessions by their
 * accept port and opens one listening socket per distinct port. onStart then starts one thread per
 * listening socket; each of those threads accepts connections and starts a further thread per
 * connection, which calls read on a ThreadedSocketConnection until it returns false. onInitialize
 * must run before onStart, because onStart only walks the sockets it created. m_threads maps every
 * listening or accepted socket to the thread serving it, and both the acceptor threads and onStop
 * write to it.
 */
using System;
using System.Net.Sockets;
using System.Collections.Generic;
using System.Threading;
using System.Security;
using System.Security.Cryptography.X509Certificates;
using QuickFixConversionEx.Socket;

namespace QuickFix
{
    public class ThreadedSocketAcceptor : Acceptor
    {
        /// <summary>
        /// Argument handed to socketAcceptorThread, since ParameterizedThreadStart passes a single
        /// object.
        /// </summary>
        private class AcceptorThreadInfo
        {
            public ThreadedSocketAcceptor m_pAcceptor;
            public Socket m_socket;
            public int m_port;

            public AcceptorThreadInfo(ThreadedSocketAcceptor pAcceptor, Socket sock, int port)
            {
                m_pAcceptor = pAcceptor;
                m_socket = sock;
                m_port = port;
            }
        }

        /// <summary>
        /// Argument handed to socketConnectionThread, pairing the accepted connection with its
        /// acceptor.
        /// </summary>
        private class ConnectionThreadInfo
        {
            public ThreadedSocketAcceptor m_pAcceptor;
            public ThreadedSocketConnection m_pConnection;

            public ConnectionThreadInfo(ThreadedSocketAcceptor pAcceptor, ThreadedSocketConnection pConnection)
            {
                m_pAcceptor = pAcceptor;
                m_pConnection = pConnection;
            }
        }

        private SessionSettings m_settings;
        /// <summary>
        /// Holds both listening and accepted sockets; onStop walks it to abort every thread and
        /// close every socket.
        /// </summary>
        protected IDictionary<Socket, Thread> m_threads = // active threads
            new Dictionary<Socket, Thread>();
        /// <summary>
        /// Only listening sockets are entered here, so onStart can look up the port of each one.
        /// </summary>
        protected IDictionary<Socket, int> m_socketToPort =    // active sockets
            new Dictionary<Socket, int>();        // - indexed by socket
        /// <summary>
        /// All sessions sharing a port are served by one listening socket, and each connection
        /// accepted on that port receives the whole list.
        /// </summary>
        private IDictionary<int, List<SessionID>> m_portToSessions = // active acceptors
            new Dictionary<int, List<SessionID>>();   // - indexed by port
        /// <summary>
        /// Listening sockets in creation order; onStart iterates this list.
        /// </summary>
        private IList<Socket> m_sockets = new List<Socket>();

        // ctors
        public ThreadedSocketAcceptor(
          Application application,
          MessageStoreFactory factory,
          SessionSettings settings)
          : base(application, factory, settings)
        {
            m_settings = settings;
        }
        public ThreadedSocketAcceptor(
          Application application,
          MessageStoreFactory factory,
          SessionSettings settings,
          LogFactory logFactory)
          : base(application, factory, settings, logFactory)
        {
            m_settings = settings;
        }
        public ThreadedSocketAcceptor(
          Application application,
          MessageStoreFactory factory,
          SessionSettings settings,
          LogFactory logFactory,
          MessageFactory messageFactory)
          : base(application, factory, settings, logFactory, messageFactory)
        {
            // Replaces m_application with a FixApplication that wraps the given application
            // together with the message factory.
            m_application = new FixApplication(application, messageFactory);
            m_settings = settings;
        }


        //
        // Acceptor methods
        //

        protected void Release()
        {
            // nothing here
        }

        // initializations and events
        public override void onConfigure(SessionSettings s)
        {
            // nothing here
        }
        public override void onInitialize(SessionSettings s)
        {
            // Declared outside the try so the catch can name the port that failed; it holds the
            // last port read, or 0 if none was read.
            Int32 port = 0;
            // These flags live outside the loop, so a port whose session lacks the key reuses the
            // value set for an earlier port.
            bool reuseAddress = false;
            bool noDelay = false;

            try
            {
                // populate from dictionary
                List<SessionID> sessions = s.getSessions();
                foreach (SessionID i in sessions)
                {
                    Dictionary settings = s.get(i);
                    // The value from getLong is narrowed to Int32.
                    port = (Int32)settings.getLong(SessionSettings.SOCKET_ACCEPT_PORT);
                    List<SessionID> sessionIDVector = null;

                    // Only the first session on a port creates a socket; later sessions on that
                    // port are just added to its list. Example: sessions A and B on 5001 and C on
                    // 5002 give two sockets with lists {A, B} and {C}.
                    if (m_portToSessions.ContainsKey(port))
                    {
                        m_portToSessions[port].Add(i);
                    }
                    else
                    {
                        sessionIDVector = new List<SessionID>();
                        sessionIDVector.Add(i);
                        m_portToSessions.Add(port, sessionIDVector);

                        if (settings.has(SessionSettings.SOCKET_REUSE_ADDRESS))
                        {
                            reuseAddress = settings.getBool(SessionSettings.SOCKET_REUSE_ADDRESS);
                        }
                        if (settings.has(SessionSettings.SOCKET_NODELAY))
                        {
                            noDelay = settings.getBool(SessionSettings.SOCKET_NODELAY);
                        }

                        // A null result becomes a RuntimeError, which the catch below wraps again
                        // with the same port.
                        Socket socket = Utility.socket_createAcceptor(port, reuseAddress);
                        if (null == socket)
                        {
                            throw new RuntimeError("Unable to create, bind, or listen to port " + port.ToString()
                                                   + " socket_createAcceptor failed");
                        }
                        if (noDelay)
                        {
                            // socketAcceptorThread reads NoDelay back to turn it on for every
                            // connection accepted on this socket.
                            socket.NoDelay = true;
                        }

                        m_socketToPort.Add(socket, port);
                        m_sockets.Add(socket);
                    }
                }
            }
            catch (Exception e)
            {
                // Any failure, including a missing port setting, surfaces as a RuntimeError
                // carrying the inner message.
                throw new RuntimeError("Unable to create, bind, or listen to port " + port.ToString()
                + " (" + e.Message + ")");
            }
        }
        public override void onStart()
        {
            foreach (Socket socket in m_sockets)
            {
                // The thread may already be running by the time addThread registers it.
                lock (this)
                {
                    Int32 port = m_socketToPort[socket];
                    AcceptorThreadInfo info = new AcceptorThreadInfo(this, socket, port);
                    Thread thread = new Thread(new ParameterizedThreadStart((socketAcceptorThread)));
                    thread.Start(info);
                    addThread(socket, thread);
                }
            }
        }

        /// <summary>
        /// There is no polling mode, because connections are served by their own threads, so this
        /// always returns false.
        /// </summary>
        public override bool onPoll()
        {
            return (false);
        }
        public override void onStop()
        {
            QfMutex mutex = new QfMutex();
            mutex.qflock();
            // Busy-waits while any session is logged on and stops after 5 seconds. TicksPerSecond
            // is 10,000,000, so the loop exits once 50,000,000 ticks have passed since start.
            long start = DateTime.Now.Ticks;
            long end = 0;
            while (isLoggedOn())
            {
                end = DateTime.Now.Ticks;

                // Break out of loop after 5 secs. Keep connection threads from hanging due to saturation of inactive sockets.
                if (end - 5 * TimeSpan.TicksPerSecond >= start)
                {
                    break;
                }
            }

            // threads is a copy of m_threads, so later additions do not disturb the walk below.
            IDictionary<Socket, Thread> threads = new Dictionary<Socket, Thread>(m_threads);
            mutex.qfunlock();

            foreach (KeyValuePair<Socket, Thread> i in threads)
            {
                Thread thread = i.Value;
                // Each thread is aborted before its socket is shut down and closed, then given up
                // to 500 ms to end.
                thread.Abort();
                Socket socket = i.Key;
                if (socket.Connected)
                    socket.Shutdown(SocketShutdown.Both);
                socket.Close();

                // Wait for thread to die
                if (i.Value.IsAlive)
                    i.Value.Join(500);
            }
            // onStop clears the map itself, which is why the thread procedures skip removeThread
            // once the acceptor is stopped.
            m_threads.Clear();
        }

        /// <summary>
        /// Registers the thread serving a socket; a second call for the same socket overwrites the
        /// earlier thread.
        /// </summary>
        protected void addThread(Socket s, Thread t)
        {
            QfMutex mutex = new QfMutex();
            mutex.qflock();

            if (m_threads.ContainsKey(s))
            {
                m_threads[s] = t;
            }
            else
            {
                m_threads.Add(s, t);
            }

            mutex.qfunlock();
        }
        /// <summary>
        /// Removing a socket that is not present does nothing.
        /// </summary>
        protected void removeThread(Socket s)
        {
            QfMutex mutex = new QfMutex();
            mutex.qflock();

            if (m_threads.ContainsKey(s))
            {
                m_threads.Remove(s);
            }
            mutex.qfunlock();
        }


        /// <summary>
        /// Accept loop for one listening socket; it runs until the acceptor is stopped or
        /// Utility.socket_accept returns null.
        /// </summary>
        public static void socketAcceptorThread(Object data)
        {
            AcceptorThreadInfo info = (AcceptorThreadInfo)data;
            ThreadedSocketAcceptor pAcceptor = info.m_pAcceptor;
            Socket socket = info.m_socket;
            Int32 port = info.m_port;

            // Reads back the NoDelay that onInitialize set when SOCKET_NODELAY was on.
            bool noDelay = socket.NoDelay;
            Socket newsocket;
            while (!pAcceptor.isStopped() && null != (newsocket = Utility.socket_accept(socket)))
            {

                if (noDelay)
                {
                    newsocket.NoDelay = true;
                }
                // Each connection receives every session configured for this port, and
                // ThreadedSocketConnection works with that whole list.
                List<SessionID> sids = pAcceptor.m_portToSessions[port];
                ThreadedSocketConnection pConnection =
                  new ThreadedSocketConnection(newsocket, sids, pAcceptor.getApplication(), pAcceptor);
                ConnectionThreadInfo connectionInfo = new ConnectionThreadInfo(pAcceptor, pConnection);

                QfMutex mutex = new QfMutex();
                mutex.qflock();
                string account = "Accepted connection from " + newsocket.RemoteEndPoint.ToString() +
                  " on port " + port.ToString();
                pAcceptor.onEvent(account);

                Thread runner = new Thread(new ParameterizedThreadStart(socketConnectionThread));
                runner.Start(connectionInfo);
                // The runner is registered after it starts, so onStop can abort it and close the
                // accepted socket.
                pAcceptor.addThread(newsocket, runner);

                mutex.qfunlock();
            }
            // During a stop, onStop owns m_threads and clears it, so the entry is removed here
            // only when the loop ended on its own.
            if (!pAcceptor.isStopped())
            {
                pAcceptor.removeThread(socket);
            }
        }

        /// <summary>
        /// Per-connection thread: keeps calling read until it returns false, then releases the
        /// connection's session, so the counterparty can connect again, and deregisters its socket
        /// unless the acceptor is stopping.
        /// </summary>
        public static void socketConnectionThread(Object data)
        {
            ConnectionThreadInfo info = (ConnectionThreadInfo)data;
            ThreadedSocketAcceptor pAcceptor = info.m_pAcceptor;
            ThreadedSocketConnection pConnection = info.m_pConnection;
            Socket socket = pConnection.getSocket();

            while (pConnection.read())
            {
                // Do nothing!
            }
            pConnection.Release();

            if (!pAcceptor.isStopped())
            {
                pAcceptor.removeThread(socket);
            }
        }
    }
}
