/*
 * Runs the same read and session handling as ThreadedSocketConnection, but carries all bytes
 * through an SslStream supplied by the caller. The base class still keeps the raw socket for
 * Select and for the connected checks. Only send, sockWrite and sockRead are replaced, and the
 * base read calls the overridden sockRead.
 */
namespace QuickFix
{
    using System;
    using System.Collections.Generic;
    using System.Text;
    using System.Net.Sockets;
    using System.Net.Security;
    using System.Security.Cryptography.X509Certificates;

    /// <summary>
    /// SSL passive socket connection.  Will listen for data and read new FIX messages from this connection
    /// </summary>
    public class SSLThreadedSocketConnection : ThreadedSocketConnection
    {

        #region Public Methods

        ///<summary>
        /// SSL Session Constructor.  Will invoke the setSession function
        /// </summary>
        /// <param name="s">Socket to use.</param>
        /// <param name="pApp">The Application class that will be notified of all session events</param>
        /// <param name="log">The log used to log all session activity</param>
        /// <param name="sessions">Accepted session IDs</param>
        public SSLThreadedSocketConnection(Socket s, List<SessionID> sessions, Application pApp, Log log, SslStream sslStream)
            : base(s, sessions, pApp, log)
        {
            // In the initiator the stream is authenticated before this constructor runs; this
            // class only reads and writes through it and never closes it.
            m_sslStream = sslStream;
        }

        /// <summary>
        ///  SSL Session Constructor.  Obtains the session from a constructed session ID
        /// </summary>
        /// <param name="sessionID">SessionID of the </param>
        /// <param name="s">Socket to use.</param>
        /// <param name="pApp">The Application class that will be notified of all session events</param>
        /// <param name="log">The log used to log all session activity</param>
        public SSLThreadedSocketConnection(SessionID sessionID, Socket s, Application pApp, Log log, SslStream sslStream)
            : base(sessionID, s, pApp, log)
        {
            m_sslStream = sslStream;
        }

        public override bool send(String msg)
        {
            int msgLength = msg.Length;
            try
            {
                // Encodes with the system default code page rather than the ASCII used by the
                // plain connection, and writes every encoded byte; the result is true unless Write
                // throws.
                byte[] msgBytes = System.Text.Encoding.Default.GetBytes(msg);
                m_sslStream.Write(msgBytes, 0, msgBytes.Length);
            }
            catch (Exception asex)
            {
                m_pSession.getLog().onEvent(asex.Message);
                m_pSession.getApplication().onEventLog(asex.Message);
                msgLength = -1;
            }
            return msgLength >= 0;
        }

        public override int sockWrite(Socket fd, String msg, int length)
        {
            // Returns -1 without writing when the socket is disconnected or when Write throws;
            // otherwise it reports msg.Length.
            if (fd.Connected)
            {
                try
                {
                    byte[] msgBytes = System.Text.Encoding.Default.GetBytes(msg);
                    m_sslStream.Write(msgBytes, 0, msgBytes.Length);
                }

                catch (Exception)
                {
                    return -1;
                }

                return msg.Length;
            }
            else return -1;
        }

        public override int sockRead(Socket fd, byte[] msg, int length)
        {
            int bytesRead;
            if (fd.Connected)
            {
                try
                {
                    // Select in the base read watches only the raw socket, so this call may block
                    // until decrypted data is available; a read exception becomes SocketRecvFailed
                    // for read to handle.
                    bytesRead = m_sslStream.Read(msg, 0, msg.Length);
                }
                catch (Exception sctex)
                {
                    throw new SocketRecvFailed("Read failed: " + sctex.Message);
                }
            }
            else
                return -1;

            return bytesRead;
        }
        #endregion

        #region Private Members
        private SslStream m_sslStream;
        #endregion
    }
}
