/*
 * SocketConnection whose bytes move through an SslStream instead of the raw socket, while the
 * socket itself still goes to the base class with the monitor. Both I/O methods return -1 when the
 * socket is not connected.
 */
using System;
using System.Collections.Generic;
using System.Net.Security;
using System.Net.Sockets;
using System.Text;

namespace QuickFix
{
    class SSLSocketConnection : SocketConnection
    {
        private SslStream m_sslStream;
        public SSLSocketConnection(Socket s, List<SessionID> sessions, SocketMonitor pMonitor, SslStream sslStream)
            : base(s, sessions, pMonitor)
        {
            m_sslStream = sslStream;
        }

        public SSLSocketConnection(SocketInitiator i, SessionID sessionID, Socket s
                                  , SocketMonitor pMonitor, SslStream sslStream)
            : base(i, sessionID, s, pMonitor)
        {
            m_sslStream = sslStream;
        }

        /// <summary>
        /// The stream is closed before the base disconnect runs.
        /// </summary>
        public override void disconnect()
        {
            m_sslStream.Close();
            base.disconnect();
        }

        /// <summary>
        /// Converts the text with the system default encoding and writes every byte; it returns
        /// msg.Length on success and -1 if the write throws.
        /// </summary>
        public override int sockWrite(Socket fd, string msg, int length)
        {
            int bytesSent = msg.Length;
            if (fd.Connected)
            {
                try
                {
                    byte[] msgBytes = System.Text.Encoding.Default.GetBytes(msg);
                    m_sslStream.Write(msgBytes, 0, msgBytes.Length);
                }
                catch (Exception e)
                {
                    bytesSent = -1;
                }

                return bytesSent;
            }

            return -1;
        }

        /// <summary>
        /// Reads up to msg.Length bytes into msg. A read exception becomes SocketRecvFailed, and a
        /// zero-byte read is returned as 0.
        /// </summary>
        public override int sockRead(Socket fd, byte[] msg, int length)
        {
            int length_read;
            // Beware of zero byte reads ... these often occur when closing connections,
            // which can cause a busy loop for connections running under ssl/ tls.
            if (fd.Connected)
            {
                try
                {
                    length_read = m_sslStream.Read(msg, 0, msg.Length);
                }
                catch (Exception e)
                {
                    throw new SocketRecvFailed("Read failed");
                }
            }
            else
                return -1;
            return length_read;
        }
    }
}
