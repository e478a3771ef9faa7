/*
 * Opens outgoing sockets, registers them with a SocketMonitor and lets the caller drive that
 * monitor through block(). ConnectorWrapper turns monitor callbacks into calls on the connector's
 * Strategy, passing the connector instead of the monitor, and turns a failed read into a
 * disconnect. A new wrapper is built for every block() call, so the strategy can differ from one
 * call to the next.
 */
using System.Net.Sockets;

namespace QuickFix
{
    public class ConnectorWrapper : SocketMonitor.Strategy
    {
        SocketConnector m_connector;
        SocketConnector.Strategy m_strategy;

        public ConnectorWrapper( SocketConnector connector, ref SocketConnector.Strategy strategy)
        {
            m_connector = connector;
            m_strategy = strategy;
        }

        public override void onConnect(SocketMonitor sockMon, Socket socket)
        {
            m_strategy.onConnect(m_connector, socket);
        }

        public override void onWrite(SocketMonitor sockMon, Socket socket)
        {
            m_strategy.onWrite(m_connector, socket);
        }

        /// <summary>
        /// onData returning false means the socket can no longer be read, so the strategy is told
        /// it disconnected in the same callback.
        /// </summary>
        public override void onEvent(SocketMonitor sockMon, Socket socket)
        {
            if (!m_strategy.onData(m_connector, socket))
                m_strategy.onDisconnect(m_connector, socket);
        }

        public override void onError(SocketMonitor sockMon, Socket socket)
        {
            m_strategy.onDisconnect(m_connector, socket);
        }

        public override void onError(SocketMonitor sockMon)
        {
            m_strategy.onError(m_connector);
        }

        public override void onTimeout(SocketMonitor sockMon)
        {
            m_strategy.onTimeout(m_connector);
        }
    };

    public class SocketConnector
    {
        public interface Strategy
        {
            void onConnect(SocketConnector sockConn, Socket socket);
            void onWrite(SocketConnector sockConn, Socket socket);
            bool onData(SocketConnector sockConn, Socket socket);
            void onDisconnect(SocketConnector sockConn, Socket socket);
            void onError(SocketConnector sockConn);
            void onTimeout(SocketConnector sockConn);
        }

        SocketMonitor m_monitor;

        public SocketConnector(int timeout)
        {
            // The timeout is in seconds and caps how long one block() waits in Select.
            m_monitor = new SocketMonitor(timeout);
        }

        public SocketConnector()
            : this(0)
        {
        }

        public void Release()
        {
            if (m_monitor != null)
                m_monitor.Release();
        }

        public SocketMonitor getMonitor()
        {
            return m_monitor;
        }

        /// <summary>
        /// Returns null, with nothing registered, if no socket could be created. The socket joins
        /// the connect list before Connect is called, so the next block() watches it for completion
        /// or error.
        /// </summary>
        public Socket connect(string address, int port, bool noDelay)
        {
            Socket s = Utility.socket_createConnector();

            if ( s != null )
            {
                if ( noDelay )
                {
                    // noDelay turns on the TCP NoDelay option, which disables
                    // Nagle batching.
                    s.SetSocketOption( SocketOptionLevel.Tcp,
                             SocketOptionName.NoDelay, true);
                    s.NoDelay = true;
                }

                m_monitor.addConnect(s);
                s.Connect(address, port);
            }
            return s;
        }

        public Socket connect(string address, int port, bool noDelay, Strategy strategy)
        {
            return connect(address, port, noDelay);
        }

        /// <summary>
        /// With poll true the monitor gives Select a zero wait.
        /// </summary>
        public void block(Strategy strategy, bool poll)
        {
            ConnectorWrapper wrapper = new ConnectorWrapper(this, ref strategy);
            m_monitor.block(wrapper, poll);
        }

        public void block(Strategy strategy)
        {
            block(strategy, false);
        }
    }
}
