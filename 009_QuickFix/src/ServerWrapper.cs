/*
 * Passes SocketMonitor callbacks on to a SocketServer's Strategy. A readable socket from the
 * listening list means a connection is waiting, so it is accepted and handed to onConnect. Any
 * other readable socket carries data, and a failed read becomes a disconnect plus a drop from the
 * monitor. Connect completion has no use on the server side, so onConnect does nothing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Sockets;

namespace QuickFix
{
    public class ServerWrapper : SocketMonitor.Strategy
    {
        SocketServer m_server;
        SocketServer.Strategy m_strategy;
        List<Socket> m_sockets;


        public ServerWrapper( List<Socket> sockets, SocketServer server, ref SocketServer.Strategy strategy )
        {
            m_sockets = sockets;
            m_server = server;
            m_strategy = strategy;
        }

        public override void onConnect(SocketMonitor sockMon, Socket socket )
        {  
        }

        public override void onWrite(SocketMonitor sockMon, Socket socket )
        {
            m_strategy.onWrite(m_server, socket );
        }

        public override void onEvent(SocketMonitor sockMon, Socket socket )
        {
            if ( m_sockets.Contains( socket ) )
            {
                Socket invalidParam = m_server.accept(socket);
                m_strategy.onConnect(m_server, socket, invalidParam);
            }
            else if (!m_strategy.onData(m_server, socket))
            {
                this.onError( sockMon, socket );
            }
        }

        /// <summary>
        /// The strategy hears of the disconnect before drop closes the socket.
        /// </summary>
        public override void onError(SocketMonitor sockMon, Socket socket )
        {
            m_strategy.onDisconnect(m_server, socket );
            sockMon.drop( socket );
        }

        public override void onError(SocketMonitor sockMon )
        {
            m_strategy.onError(m_server );
        }

        public override void onTimeout(SocketMonitor sockMon )
        {
            m_strategy.onTimeout(m_server );
        }
    };
}
