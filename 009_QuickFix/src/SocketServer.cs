/*
 * Owns the listening sockets, at most one per port, and a SocketMonitor that waits on them and on
 * accepted sockets. m_socketToInfo and m_portToInfo index the same SocketInfo records by socket
 * and by port. block wraps the listening sockets and a Strategy in a ServerWrapper and hands it to
 * the monitor, which drives the strategy callbacks. accept registers new sockets with the monitor.
 */
using System;
using System.Security.Cryptography.X509Certificates;
using System.Collections.Generic;
using System.Net.Sockets;

namespace QuickFix
{
	public class SocketServer
	{
		public interface Strategy
		{
			void onConnect(SocketServer sockServer, Socket acceptSocket, Socket socket);
			void onWrite(SocketServer sockServer, Socket socket);
			bool onData(SocketServer sockServer, Socket socket);
			void onDisconnect(SocketServer sockServer, Socket socket);
			void onError(SocketServer sockServer);
			void onTimeout(SocketServer sockServer);
		};

		private SocketMonitor m_monitor = null;
		private IDictionary<Socket, SocketInfo> m_socketToInfo = null;
		private IDictionary<Int32, SocketInfo> m_portToInfo = null;

		/// <summary>
		/// The timeout is passed straight to the SocketMonitor.
		/// </summary>
		public SocketServer(int timeout)
		{
			m_monitor = new SocketMonitor(timeout);
			m_socketToInfo = new Dictionary<Socket, SocketInfo>();
			m_portToInfo = new Dictionary<Int32, SocketInfo>();
		}

		public void Release()
		{
			if (m_monitor != null)
			{
				m_monitor.Release();
			}
		}

		public SocketMonitor getMonitor()
		{
			return m_monitor;
		}

		public int numConnections()
		{
			return m_monitor.numSockets() - 1; // ignore userSocket pair
		}

        public Socket add(int port, bool reuse, bool noDelay)
		{
			// A repeated port returns the existing listening socket and ignores the new reuse and
			// no-delay values.
			if (m_portToInfo.ContainsKey(port))
				return m_portToInfo[port].m_socket;
			
            Socket socket = Utility.socket_createAcceptor(port, reuse);
			// A null acceptor socket becomes a SocketException, which SocketAcceptor.onInitialize
			// reports as a RuntimeError naming the port.
			if (socket == null)
				throw new SocketException();

			if (noDelay)
			{
				socket.SetSocketOption( SocketOptionLevel.Tcp,
					SocketOptionName.NoDelay, true );
				socket.NoDelay = noDelay;
			}

			m_monitor.addRead(socket);

			SocketInfo info = new SocketInfo(socket, port, noDelay);
			m_socketToInfo[socket] = info;
			m_portToInfo[port] = info;

			return socket;
		}

        public Socket accept(Socket sock)
		{
			SocketInfo info = m_socketToInfo[sock];
            Socket newSocket = Utility.socket_accept(sock);
			if (newSocket != null)
			{
				// The accepted socket inherits the no-delay choice of the port it was accepted on.
				if (info.m_noDelay)
				{
					newSocket.SetSocketOption(SocketOptionLevel.Tcp, SocketOptionName.NoDelay, true);
					newSocket.NoDelay = info.m_noDelay;
				}
                m_monitor.addConnect(newSocket);
			}
			return newSocket;
		}

		public void close()
		{
			// Only the listening sockets are in this map, so accepted sockets are not closed here.
			foreach (KeyValuePair<Socket, SocketInfo> entry in m_socketToInfo)
			{
				Socket sock = entry.Key;
				if (sock.Connected)
				{
					sock.Shutdown(SocketShutdown.Both);
				}
				sock.Close();
			}
		}

        public bool block( Strategy strategy ) 
        { 
		    return block( strategy, false );
        }
         
        public bool block( Strategy strategy, bool poll )
		{
			List<Socket> sockets = new List<Socket>();
			foreach (KeyValuePair<Socket, SocketInfo> entry in m_socketToInfo)
			{
				// A null listening socket makes block return false without waiting; otherwise it
				// always returns true.
				if( entry.Key == null )
					return false;
				sockets.Add(entry.Key);
			}
			ServerWrapper serverWrapper = new ServerWrapper( sockets, this, ref strategy );
			m_monitor.block( serverWrapper, poll );
		    return true;
		}

		public int sockToPort(Socket sock)
		{
            if (m_socketToInfo.ContainsKey(sock))
				return m_socketToInfo[sock].m_port;
			// An unknown socket maps to port 0.
			return 0;
		}

		public Socket portToSocket(Int32 port)
		{
			if (m_portToInfo.ContainsKey(port))
				return m_portToInfo[port].m_socket;
			return null;
		}
	}
}
