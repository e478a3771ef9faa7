/*
 * Holds one listening endpoint: its socket, port and no-delay flag; the default constructor gives
 * no socket, port 0 and no-delay off.
 */
using System.Net.Sockets;

namespace QuickFix
{
    public class SocketInfo
    {
        public Socket m_socket;
        public int m_port;
        public bool m_noDelay;

        public SocketInfo()
        {
            m_socket = null;
            m_port = 0;
            m_noDelay = false;
        }

        public SocketInfo( Socket sock, int port, bool noDelay )
        {
            m_socket = sock;
            m_port = port;
            m_noDelay = noDelay;
        }
    }
}
