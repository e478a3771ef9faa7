/*
 * Tracks sockets in three lists (pending connects, sockets being read and sockets waiting to
 * write) and runs one Socket.Select pass per block() call, turning the results into calls on a
 * Strategy. Connect sockets move to the read list once Select reports them writable. Dropped
 * sockets are closed at once but reported to the strategy on the next block(). A socket pair lets
 * another thread wake a waiting Select. The Select timeout is counted down from a stored start
 * time, so an idle monitor reaches a timeout about once per m_timeout seconds.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Net.Sockets;

namespace QuickFix
{

    public class SocketMonitor
    {
        /// <summary>
        /// Callbacks that block() drives; the overloads without a socket report failures not tied
        /// to one connection, and onTimeout also fires when nothing happened.
        /// </summary>
        public abstract class Strategy
        {
            public abstract void onConnect(SocketMonitor sm, Socket socket);
            public abstract void onEvent(SocketMonitor sm, Socket socket );
            public abstract void onWrite(SocketMonitor sm, Socket socket );
            public abstract void onError(SocketMonitor sm, Socket socket );
            public abstract void onError(SocketMonitor sm );
            public abstract void onTimeout(SocketMonitor sm );
        }

        /// <summary>
        /// Wall-clock seconds at which the current timeout period began; getTimeval measures the
        /// remaining wait from here.
        /// </summary>
        private double m_secs;
        /// <summary>
        /// Timeout period in seconds; 0 makes every Select call return at once.
        /// </summary>
        private int m_timeout;
        /// <summary>
        /// Last wait handed to Select, in microseconds.
        /// </summary>
        private int m_timeval;

        /// <summary>
        /// m_signal is the sending side used by signal(); m_interrupt stays in the read list so
        /// that a signal shows up in Select.
        /// </summary>
        private Socket m_signal;
        private Socket m_interrupt;
        /// <summary>
        /// Sockets whose connect has not completed; each is watched for writability (completion)
        /// and for errors.
        /// </summary>
        private IList<Socket> m_connectSockets;
        private IList<Socket> m_readSockets;
        private IList<Socket> m_writeSockets;
        /// <summary>
        /// Sockets closed by drop(), held until the next block() reports each one through onError.
        /// </summary>
        private Queue<Socket> m_dropped;
        /// <summary>
        /// Sockets passed to signal(), put on the write list when the interrupt socket is read.
        /// </summary>
        private Queue<Socket> m_signalled = new Queue<Socket>();

        /// <summary>
        /// Reusable argument lists for Socket.Select, which strips out the sockets that are not
        /// ready, so they are rebuilt before every call.
        /// </summary>
        private ArrayList m_readSelectList;
        private ArrayList m_writeSelectList;
        private ArrayList m_exceptSelectList;

        public SocketMonitor()
            : this( 0 )
        {
        }

        public SocketMonitor(int timeout)
        {
            m_timeout = timeout;
            m_connectSockets = new List<Socket>();
            m_readSockets = new List<Socket>();
            m_writeSockets = new List<Socket>();
            m_dropped = new Queue<Socket>();

            m_readSelectList = new ArrayList();
            m_writeSelectList = new ArrayList();
            m_exceptSelectList = new ArrayList();

            // Because m_interrupt is added here, m_readSockets is never empty and m_interrupt is
            // always its first entry.
            KeyValuePair<Socket, Socket>  _socketpair = Utility.socket_createpair();
            m_signal = _socketpair.Key;
            m_interrupt = _socketpair.Value;
            m_readSockets.Add(m_interrupt);

            m_timeval = 0;
            // Starts the first timeout period now.
            m_secs = (new TimeSpan(System.DateTime.Now.Ticks)).TotalSeconds;
        }

        public int numSockets()
        {
            // Leaves out the interrupt socket, so a monitor holding it plus two session sockets
            // reports 3 - 1 = 2.
            return m_readSockets.Count - 1;
        }

        public void Release()
        {
            // Closes every socket in the read list, the interrupt socket included, and every
            // socket still connecting, then the signalling side.
            foreach (Socket it in m_connectSockets)
            {
                if (it != null && ( it).Connected)
                    (it).Shutdown(SocketShutdown.Both);
                it.Close();
            }
            foreach (Socket it in m_readSockets)
            {
                if (it != null && ( it).Connected)
                    (it).Shutdown(SocketShutdown.Both);
                it.Close();
            }

            m_signal.Shutdown(SocketShutdown.Both);
            m_signal.Close();
        }

        /// <summary>
        /// Returns false and leaves the list unchanged if the socket is already registered, so
        /// registering it twice does nothing.
        /// </summary>
        public bool addConnect( Socket s)
        {
            // don't insert 
            if (m_connectSockets.Contains(s)) return false;
            m_connectSockets.Add(s);
            return true;
        }
        public bool addRead(Socket s)
        {
            // don't insert 
            if (m_readSockets.Contains(s)) return false;
            m_readSockets.Add(s);
            return true;
        }

        /// <summary>
        /// A socket can wait for writing only if it is already in the read list, so a connect
        /// socket must first pass through processWriteSet.
        /// </summary>
        public bool addWrite(Socket s)
        {
            if (!m_readSockets.Contains(s)) return false;
            // don't insert ...
            if (m_writeSockets.Contains(s)) return false;
            m_writeSockets.Add(s);
            return true;
        }

        /// <summary>
        /// Closes the socket and removes it from all three lists. The select lists are cleared
        /// because they may still hold it from the last pass. A socket this monitor does not hold
        /// gets false and is not closed.
        /// </summary>
        public bool drop( Socket s)
        {
            if (m_readSockets.Contains(s) || m_writeSockets.Contains(s) || m_connectSockets.Contains(s))
            {
                if (s.Connected)
                    s.Shutdown(SocketShutdown.Both);
                s.Close();
                m_readSockets.Remove(s);
                m_writeSockets.Remove(s);
                m_connectSockets.Remove(s);

                m_readSelectList.Clear();
                m_writeSelectList.Clear();
                m_exceptSelectList.Clear();
                m_dropped.Enqueue(s);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns microseconds for Select. With m_timeout = 1 and 0.4 s passed since m_secs, diff
        /// = 0.4 and the wait is (1 - 0.4) * 1000000 = 600000; once 1 s or more has passed, m_secs
        /// restarts and the full 1000000 is used.
        /// </summary>
        long getTimeval(bool poll)
        {
            // Polling always waits zero time and leaves m_secs untouched.
            if (poll)
            {
                m_timeval = 0;
                return m_timeval;
            }
            if (m_timeout == 0)
                return 0;

            double now = 0.0f;
            now = (new TimeSpan(DateTime.Now.Ticks)).TotalSeconds;

            double diff = (now - m_secs);
            // A diff of exactly zero also restarts the period with the full wait.
            if ((diff >= m_timeout) ||
                diff == 0.0f
                )
            {
                m_secs = (new TimeSpan(DateTime.Now.Ticks)).TotalSeconds;
                m_timeval = m_timeout * 1000000;
            }
            else
            {
                m_timeval = (int)((m_timeout - diff) * 1000000);
            }
            return m_timeval;
        }

        /// <summary>
        /// With nothing to watch, sleeps for the whole timeout instead of calling Select on empty
        /// lists, and returns true so block() reports a timeout.
        /// </summary>
        bool sleepIfEmpty(bool poll)
        {
            if (poll)
                return false;
            if (m_readSockets.Count == 0 &&
                m_writeSockets.Count == 0 && m_connectSockets.Count == 0)
            {
                Utility.process_sleep(m_timeout);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Can be called from another thread to wake a block() that is waiting in Select, which
        /// then watches the socket for writing. Send failures are swallowed.
        /// </summary>
        public void signal( Socket socket )
        {
            lock (m_signalled)
                m_signalled.Enqueue(socket);
            byte[] socket_buff = System.Text.Encoding.UTF8.GetBytes( "l\t" );

            try
            {
                m_signal.Send(socket_buff);
            }
            catch (Exception e)
            {
                // ignore ...
            }
        }

        /// <summary>
        /// Stops watching s for writability; a socket not in the write list is ignored.
        /// </summary>
        public void unsignal( Socket s )
        {
            if (!m_writeSockets.Contains(s)) return;
            m_writeSockets.Remove(s);
        }

        /// <summary>
        /// One monitoring pass. If sockets were dropped since the last pass, it only reports them
        /// and returns. Otherwise it raises onTimeout when a connect is still pending, builds the
        /// select lists, waits up to the remaining timeout and dispatches the results in the order
        /// errors, completed connects, reads.
        /// </summary>
        public void block( Strategy strategy, bool poll )
        {
            System.Threading.Thread.Sleep( 0 );

            // Peek before Dequeue keeps the socket queued while onError runs; the return after the
            // last one means this pass does no Select.
            while ( m_dropped.Count > 0 )
            {
                strategy.onError( this, m_dropped.Peek() );
                m_dropped.Dequeue();
                if ( m_dropped.Count == 0 ) return;
            }

            m_readSelectList.Clear();
            m_writeSelectList.Clear();
            m_exceptSelectList.Clear();

            // Raised once per pass however many connects are pending, which lets the strategy run
            // its own retry schedule.
            if (m_connectSockets.Count > 0)
            {
                for (int i = 0; i < m_connectSockets.Count; i++)
                {
                    if (!m_connectSockets[i].Connected)
                    {
                        strategy.onTimeout(this);
                        break;
                    }
                }
            }

            buildSet(m_readSockets, m_readSelectList);
            // Connect sockets go in both the write and except lists: writability means the connect
            // finished, an exception means it failed.
            buildSet(m_connectSockets, m_writeSelectList);
            buildSet(m_writeSockets, m_writeSelectList);
            buildSet(m_connectSockets, m_exceptSelectList);

            if (sleepIfEmpty(poll))
            {
                strategy.onTimeout(this);
                return;
            }

            int err = 0;

            try
            {
                Socket.Select(m_readSelectList, m_writeSelectList, 
                              m_exceptSelectList, (int)getTimeval(poll));
                // Select trims each list to the ready sockets, so the sum counts ready events; an
                // exception counts as no events.
                err = m_readSelectList.Count + m_writeSelectList.Count + m_exceptSelectList.Count;
            }
            catch( Exception e )
            {
                err = 0;
            }

            if (err == 0)
            {
                // No events while a network interface is up counts as an ordinary timeout. With no
                // network, the failure is charged to m_readSockets[1], the first socket after
                // m_interrupt, or to the monitor as a whole when there is no such socket.
                if( System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() )
                {
                    strategy.onTimeout(this);
                    return;
                }

                if ( m_readSockets.Count > 1 )
                    strategy.onError(this, m_readSockets[1] );
                else
                    strategy.onError(this);
                return;
            }
            else if ( err > 0 )
            {
                // Errors run first, so a failed connect is reported before processWriteSet could
                // move it to the read list.
                processExceptSet(ref strategy, m_exceptSelectList);
                processWriteSet(ref strategy, m_writeSelectList);
                processReadSet(ref strategy, m_readSelectList);
            }
            else
            {
                strategy.onError(this );
                return;
            }
        }

        public void block( ref Strategy strategy )
        {
            block( strategy, false );
        }

        void processReadSet( ref Strategy strategy, ArrayList readSet)
        {
            for (int i = 0; i < readSet.Count; i++)
            {
                Socket r = (Socket)readSet[i];

                // The interrupt socket is not passed to the strategy; the signal bytes waiting on
                // it are read and discarded, and the signalled sockets go into the write list.
                if (r == m_interrupt)
                {
                    int available = r.Available;
                    if (available > 0)
                        r.Receive(new byte[available]);
                    lock (m_signalled)
                        while (m_signalled.Count > 0)
                            addWrite(m_signalled.Dequeue());
                    continue;
                }

                strategy.onEvent(this, r);
            }
        }

        void processWriteSet( ref Strategy strategy, ArrayList writeSet)
        {
            for (int i = 0; i < writeSet.Count; i++)
            {
                Socket s = (Socket)writeSet[i];
                // Sockets that are still connecting move to the read list and the strategy is
                // told. Writable sockets from m_writeSockets are passed to onWrite.
                if ( m_connectSockets.Contains( s ) )
                {
                    m_connectSockets.Remove(s);
                    m_readSockets.Add(s);
                    strategy.onConnect(this, s);
                }
                else if ( m_writeSockets.Contains( s ) )
                {
                    strategy.onWrite(this, s);
                }
            }
        }

        void processExceptSet( ref Strategy strategy, ArrayList exceptSet)
        {
            for (int i = 0; i < exceptSet.Count; i++)
            {
                Socket s = (Socket)exceptSet[i];
                strategy.onError(this, s);
            }
        }

        void buildSet( IList<Socket> sockets, ArrayList watchSet)
        {
            foreach (Socket s in sockets)
            {
                watchSet.Add(s);
            }
        }
    }
}
