/*
 * Wraps one connected socket as a FIX session responder. read waits up to one second for data,
 * appends the received bytes to a Parser, and processStream then pulls out whole messages and
 * hands each to the bound Session. A second with no data makes the session run next() instead. The
 * session is bound either at construction from a known SessionID or, when built with a list of
 * accepted IDs, from the first incoming message through setSession. A receive failure becomes
 * SocketRecvFailed, which read catches to disconnect and return false, ending the caller's read
 * loop.
 */
namespace QuickFix
{
using System;
using System.Collections.Generic;
using System.Text;
using System.Net.Sockets;
using System.Threading;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Security.Authentication;

/// <summary>
/// Passive socket connection.  Will listen for data and read new FIX messages from this connection
/// </summary>
public class ThreadedSocketConnection : Responder
{
    #region Public Methods

    /// <summary>
    /// Session Constructor.  Will invoke the setSession function
    /// </summary>
    /// <param name="s">Socket to use.</param>
    /// <param name="pApp">The Application class that will be notified of all session events</param>
    /// <param name="log">The log used to log all session activity</param>
    /// <param name="sessions">Accepted session IDs</param>
    public ThreadedSocketConnection(Socket s, List<SessionID> sessions, Application pApp, Log log)
    {
        m_socket = s;
        m_fds.Add(m_socket);
        m_sessions = sessions;
        m_application = pApp;
        m_log = log;

        m_parser = new Parser();

        // Left null so that the first complete message picks the session through setSession in
        // processStream.
        m_pSession = null;

    }

    /// <summary>
    /// Session Constructor.  Obtains the session from a constructed session ID
    /// </summary>
    /// <param name="sessionID">SessionID of the </param>
    /// <param name="s">Socket to use.</param>
    /// <param name="pApp">The Application class that will be notified of all session events</param>
    /// <param name="log">The log used to log all session activity</param>
    public ThreadedSocketConnection(SessionID sessionID, Socket s, Application pApp, Log log)
    {
        m_socket = s;

        m_sessions = new List<SessionID>();
        m_sessions.Add(sessionID);
        
        m_application = pApp;
        m_log = log;

        // If no session is registered under this ID, m_pSession stays null and processStream will
        // try to resolve one from the first incoming message instead.
        m_pSession = Session.lookupSession(sessionID);
        if (null != m_pSession)
            m_pSession.setResponder(this);

        m_parser = new Parser();
    }

    /// <summary>
    /// Release should always be called to ensure that Sessions are properly removed from the
    /// vector.
    /// </summary>
    public void Release()
    {
        // Unregistering by the bound session's ID lets a later connection register that ID again
        // in setSession; with no bound session nothing happens.
        if (null != m_pSession)
            Session.unregisterSession(m_pSession.getSessionID());
    }

    /// <summary>
    /// Get the socket file descriptor
    /// </summary>
    /// <returns></returns>
    public Socket getSocket()
    {
        return m_socket;
    }

    /// <summary>
    /// Get the session associated with the file descriptor
    /// </summary>
    /// <returns></returns>
    public Session getSession()
    {
        return m_pSession;
    }

    public virtual bool send(String msg)
    {
        int result = -1;
        try
        {
            // Sends the ASCII bytes of msg and counts any non-negative result as success, so a
            // zero-byte send still returns true; an exception is reported to both the session log
            // and the application, and false is returned.
            result =  m_socket.Send(ASCIIEncoding.ASCII.GetBytes(msg), msg.Length, SocketFlags.None);
        }
        catch (Exception asex)
        {
            m_pSession.getLog().onEvent(asex.Message);
            m_pSession.getApplication().onEventLog(asex.Message);
            result = -1;
        }
        return result >= 0;
    }
    public virtual int sockWrite(Socket fd, String msg, int length)
    {
        int result = -1;
        try
        {
           // Bytes go out on m_socket and the count is msg.Length; returns what Send reports, or
           // -1 after the exception has been logged.
           result = m_socket.Send(ASCIIEncoding.ASCII.GetBytes(msg), msg.Length, SocketFlags.None);
        }
        catch (Exception asex)
        {
            m_pSession.getLog().onEvent(asex.Message);
            m_pSession.getApplication().onEventLog(asex.Message);
            result = -1;
        }
        return result;
    }

    public virtual int sockRead(Socket fd, byte[] msg, int length) 
    {
        int bytesRead;
        // A socket that is no longer connected returns -1 without reading, and read turns that
        // into SocketRecvFailed.
        if (fd.Connected)
        {
            try
            {
                // Reads at most msg.Length bytes; any receive exception is rethrown as
                // SocketRecvFailed so read's single catch handles it.
                bytesRead = fd.Receive(msg, msg.Length, SocketFlags.None);
            }
            catch (Exception sctex)
            {
                throw new SocketRecvFailed("Read failed: " + sctex.Message);
            }
        }
        else return -1;
        return bytesRead;
    }

    public virtual void disconnect()
    {
        // Sets the flag and shuts the socket down, so the next read fails and ends the read loop;
        // read checks the flag after that failure so that a connection already being closed is
        // not disconnected a second time.
        m_disconnect = true;
        try { m_socket.Shutdown(SocketShutdown.Both); } catch (Exception) { }
    }
    #endregion

    /// <summary>
    /// Read data from the socket.  After reading, the stream will be checked for messages.
    /// </summary>
    /// <returns>False if session is disconnected, true otherwise</returns>
    public bool read()               
    {
        try
        {
            List<Socket> readArray = new List<Socket>();
            readArray.Add(m_socket);
            int nEvent = 0;
            try
            {
                // The timeout is in microseconds, so this waits at most one second. Select removes
                // the socket from readArray when it is not readable, leaving a count of 0 or 1; a
                // Select exception counts as no data.
                Socket.Select(readArray, null, null, 1000000);
                nEvent = readArray.Count;
            }
            catch (System.Exception)
            {
                nEvent = 0;
            }

            if (nEvent > 0)
            {
                int bytesRead = 0;
                Array.Clear(m_buffer, 0, m_buffer.Length);

                try
                {
                    bytesRead = sockRead(readArray[0], m_buffer, m_buffer.Length);
                }
                catch (System.Exception e)
                {
                    throw new SocketRecvFailed("Read failed: " + e.Message);
                }

                // Zero bytes from a socket that Select reported readable means the peer closed the
                // connection, and -1 means it was no longer connected; both end the loop through
                // the catch below.
                if (bytesRead <= 0)
                    throw new SocketRecvFailed(bytesRead);

                // Only the first bytesRead bytes are decoded, because the buffer is reused on
                // every call.
                string msg = System.Text.Encoding.GetEncoding("ISO-8859-1").GetString(m_buffer, 0, bytesRead);
                m_parser.addToStream(msg, bytesRead);
            }
            else if (nEvent == 0)
            {// Perform Non-Application Nonsense while we're not receiving data.
                if (m_pSession != null)
                    m_pSession.next();
            }
            else if (nEvent < 0)
            {
                // socket error or disconnect
                throw new SocketRecvFailed(nEvent);
            }

            // Runs even when nothing new arrived, so complete messages still held in the parser
            // from an earlier read are delivered.
            processStream();
            return true;
        }
        catch (SocketRecvFailed e)
        {
            // Don't disconnect if the disconnect function has been called.
            if (m_disconnect)
                return false;

            // With a bound session, the error goes to its log and the session is disconnected;
            // without one, disconnect() sets the flag and shuts the socket down.
            if (null != m_pSession)
            {
                m_pSession.getLog().onEvent(e.Message);
                m_pSession.disconnect();
            }
            else
                disconnect();

            return false;
        }
    }
    #region Private Methods

    /// <summary>
    /// 16 * 1024 = 16384 bytes, the most that a single receive takes in.
    /// </summary>
    private static int buff_size = 16 * 1024;

    /// <summary>
    /// Returns the parser's answer; on a MessageParseError it logs the error and returns false, so
    /// processStream stops until the next read.
    /// </summary>
    private bool readMessage(ref string msg)
    {
        try
        {
            return m_parser.readFixMessage(ref msg);
        }
        catch (MessageParseError ex)
        {
            if (null != m_pSession)
                m_pSession.getLog().onEvent(ex.Message);
            else
                m_log.onEvent(ex.Message);
        }
        return false;
    }
    
    private void processStream()
    {
        string msg = string.Empty;
        // Loops while the parser yields complete messages; msg is overwritten on each pass.
        while (readMessage(ref msg))
        {
            // On an unbound connection, the first message decides the session; if setSession
            // fails, the connection is flagged for disconnect.
            if (null == m_pSession && !setSession(msg))
                disconnect();
            else
            {
                try
                {
                    m_pSession.next(msg);
                }
                catch(InvalidMessage)
                {
                    // An invalid message is passed over once the session is logged on, but before
                    // logon it flags a disconnect and stops handling the rest of the stream.
                    if (!m_pSession.isLoggedOn())
                    {
                        disconnect();
                        break;
                    }
                }
            }
        }
    }

    private bool setSession(string msg)
    {
        // Looks the session up from the message's own contents; if none matches, the message is
        // written to the connection's log as an event and as incoming data.
        m_pSession = Session.lookupSession(msg, true);
        if (null == m_pSession)
        {
            m_log.onEvent("Session not found for incoming message: " + msg);
            m_log.onIncoming(msg);
        }
        else
        {
            SessionID sessionID = m_pSession.getSessionID();
            // Cleared so that m_pSession is set again only by a successful registration in the
            // loop below.
            m_pSession = null;

            // Up to five attempts, one second apart. While the ID is still registered by another
            // connection, registration is skipped and the loop sleeps, so a busy ID holds this
            // thread for about five seconds before setSession fails.
            for (int i = 1; i <= 5; ++i)
            {
                if (!Session.isSessionRegistered(sessionID))
                    m_pSession = Session.registerSession(sessionID);

                if (null != m_pSession)
                    break;

                System.Threading.Thread.Sleep(1000);
            }
        }

        if (null == m_pSession)
            return false;
        
        // Even after registration, the session is refused when its ID is not among the accepted
        // ones, and processStream then disconnects.
        if (!m_sessions.Contains(m_pSession.getSessionID()))
        {
            Session.unregisterSession(m_pSession.getSessionID());
            m_pSession = null;
            return false;
        }
        
        // Binding the responder lets the session send its outgoing messages through this
        // connection.
        m_pSession.setResponder(this);
        return true;
    }

    #endregion

    #region Private Members
    protected Socket m_socket;
    protected Session m_pSession;
    private bool m_disconnect;                // Used to determine if we should attempt to logout on disconnect
    private Log m_log;
    private Application m_application;
    private byte[] m_buffer = new byte[buff_size];
    private Parser m_parser = new Parser();
    private Queue<string> m_sendQueue = new Queue<string>();


    private List<SessionID> m_sessions = new List<SessionID>(); // stores sessions - final, sessions don't change after construction
    private List<Socket> m_fds = new List<Socket>();
    #endregion
}
}
