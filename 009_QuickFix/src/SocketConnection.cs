/*
 * Wraps one TCP socket for FIX traffic. Outgoing messages wait in m_sendQueue and processQueue
 * writes them, possibly in pieces, with m_sendLength holding how much of the head message is
 * already sent. Incoming bytes are read into m_buffer, decoded as ISO-8859-1 and added to
 * m_parser, and each complete message goes to the bound session's next. An initiator connection is
 * bound to its session when it is built. An acceptor connection starts unbound; its first message
 * chooses a session from m_sessions and registers it, so another socket cannot claim the same
 * session. signal and unsignal tell the monitor whether writes are pending.
 */
using System;
using System.Net.Sockets;
using System.Collections.Generic;
using System.Text;

namespace QuickFix
{
	/// <summary>
	/// This is a wrapper class for a TCP/IP socket that handshakes, sends, and parses
	/// FIX messages. SocketInitiator and SocketAcceptor use this class.
	/// </summary>
	public class SocketConnection : Responder
	{
		private Socket m_socket;
		private Queue<string> m_sendQueue = new Queue<string>();
		private List<SessionID> m_sessions = new List<SessionID>();
		private List<Socket> m_fds = new List<Socket>();
		private Parser m_parser = new Parser();
		private int m_sendLength;
		/// <summary>
		/// Most bytes taken by one receive call; larger input arrives over several reads and the
		/// parser joins it.
		/// </summary>
		private static int buff_size = 32768;
		private byte[] m_buffer = new byte[buff_size];
		private Session m_pSession;

		private SocketMonitor m_pMonitor;

		/// <summary>
		/// Acceptor-side constructor. The session list is the same list object held in
		/// SocketAcceptor's port map, and m_pSession stays null until the first message is read.
		/// </summary>
		public SocketConnection(Socket s, List<SessionID> sessions, SocketMonitor pMonitor)
		{
			m_sendLength = 0;
			m_socket = s;
			m_fds.Add(m_socket);
			m_sessions = sessions;
			m_pSession = null;
			m_pMonitor = pMonitor;
		}

		#region Initiator
		/// <summary>
		/// Initiator-side constructor: the session is bound at once through the initiator, so
		/// read(SocketConnector) can proceed from the first data.
		/// </summary>
		public SocketConnection(SocketInitiator i, SessionID sessionID, Socket s, SocketMonitor pMonitor)
		{
			m_pMonitor = pMonitor;
			m_pSession = i.getSession(sessionID, this);
			m_sendLength = 0;
			m_socket = s;
			m_sessions.Add(sessionID);
			m_fds.Add(m_socket);
		}
		#endregion

		/// <summary>
		/// Unregisters the bound session so a later connection can claim it; does nothing if no
		/// session is bound.
		/// </summary>
		public void Release()
		{
			if (m_pSession != null)
			{
				Session.unregisterSession(m_pSession.getSessionID());
			}
		}

		public Socket getSocket()
		{
			return m_socket;
		}

		public Session getSession()
		{
			return m_pSession;
		}

		public void signal()
		{
			QfMutex mutex = new QfMutex();
			mutex.qflock();

			// Exactly one pending message means the queue has just gone from empty to non-empty,
			// so the socket is signaled once rather than for every message.
			if (m_sendQueue.Count == 1)
				m_pMonitor.signal(m_socket);

			mutex.qfunlock();
		}

		public void unsignal()
		{
			QfMutex mutex = new QfMutex();
			mutex.qflock();

			// Write notifications are removed only when nothing is left to send.
			if (m_sendQueue.Count == 0)
				m_pMonitor.unsignal(m_socket);

			mutex.qfunlock();
		}

		/// <summary>
		/// Tries to write at once. Either way the message stays queued until fully sent, and signal
		/// arms write notifications so onWrite can finish it. Returns whether the queue emptied.
		/// </summary>
		public virtual bool send(string msg)
		{
			QfMutex mutex = new QfMutex();
			mutex.qflock();

			m_sendQueue.Enqueue(msg);

			// Attempt to send (in case we aren't signaled)
			if (!processQueue())
			{
				signal();
				mutex.qfunlock();
				return false;
			}

			signal();
			mutex.qfunlock();
			return true;
		}

		/// <summary>
		/// Sends at most part or all of the head message per call. Example: for a 100-character
		/// message, a first write of 60 sets m_sendLength to 60, and the next call sends the
		/// remaining 40 from offset 60, then resets the offset and dequeues. Returns true only when
		/// the queue is empty.
		/// </summary>
		public bool processQueue()
		{
			QfMutex mutex = new QfMutex();

			mutex.qflock();
			if (m_sendQueue.Count == 0)
				return true;

			try
			{
				// A timeout of -1 waits until the socket is writable. A failed or throwing poll
				// returns false and leaves the message queued.
				if (!m_socket.Poll(-1, SelectMode.SelectWrite))
					return false;
			}
			catch (Exception)
			{
				return false;
			}

			string msg = m_sendQueue.Peek();

			int result = 0;
			result = sockWrite(m_socket, msg.Substring(m_sendLength), msg.Length - m_sendLength);

			// A failed write returns -1, which adds nothing, so the same bytes are tried again
			// next time.
			if (result > 0)
			{
				m_sendLength += result;
			}

			if (m_sendLength == msg.Length)
			{
				// Message sent
				m_sendLength = 0;
				m_sendQueue.Dequeue();
			}

			return m_sendQueue.Count == 0;
		}

		public virtual int sockWrite(Socket fd, string msg, int length)
		{
			int nSent = -1;

			try
			{
				// ASCII gives one byte per character, so the character count is also the byte
				// count. Send may accept fewer bytes than asked, and processQueue handles that
				// case.
				nSent = m_socket.Send(System.Text.Encoding.ASCII.GetBytes(msg), length, SocketFlags.None);
			}
			catch (Exception e)
			{
				m_pSession.getLog().onEvent(e.Message);
                m_pSession.getApplication().onEventLog(e.Message);
				nSent = -1;
			}
			return nSent;
		}

		public virtual void disconnect()
		{
			if (m_pMonitor != null)
				m_pMonitor.drop(m_socket);
		}

		#region Initiator
		/// <summary>
		/// Initiator read: with no bound session nothing is read. A receive failure is logged to
		/// the session and to the application, and false is returned.
		/// </summary>
		public bool read(SocketConnector s)
		{
			if (m_pSession == null)
				return false;

			try
			{
				readFromSocket();
				readMessages(s.getMonitor());
			}
			catch (SocketRecvFailed e)
			{
                m_pSession.getLog().onEvent(e.Message);
                m_pSession.getApplication().onEventLog(e.Message);
				return false;
			}
			return true;
		}
		#endregion

		#region Acceptor
		/// <summary>
		/// Acceptor read. Until a session is bound, the first complete message is looked up. If the
		/// session is unknown, already registered or not configured for this port, the acceptor is
		/// told and the socket is dropped. Otherwise the acceptor binds it, the message is
		/// delivered and the session is registered. Remaining buffered messages then go to
		/// readMessages. Receive failures and invalid messages drop the socket and return false.
		/// </summary>
		public bool read(SocketAcceptor a, SocketServer s)
		{
			string msg = string.Empty;

			try
			{
				readFromSocket();
				if (m_pSession == null)
				{
					// No complete first message yet means false is returned with the bytes kept in
					// the parser.
					if (!readMessage(ref msg))
						return false;

					m_pSession = Session.lookupSession(msg, true);
					if (!isValidSession())
                    {
						m_pSession = null;
                        a.onEvent("Session not found for incoming message: " + msg);
                        a.onIncoming(msg);
                    }
					if (m_pSession != null)
						m_pSession = a.getSession(msg, this);

					if (m_pSession != null)
						m_pSession.next(msg);

					if (m_pSession == null)
					{
						s.getMonitor().drop(m_socket);
						return false;
					}

					// Registration makes isValidSession reject the same session on any other
					// socket.
					Session.registerSession(m_pSession.getSessionID());
				}

				readMessages(s.getMonitor());
				return true;
			}
			catch (SocketRecvFailed e)
			{
				if( m_pSession != null )
					m_pSession.getLog().onEvent( e.Message );
				s.getMonitor().drop( m_socket );
			}
			catch (InvalidMessage)
			{
				s.getMonitor().drop(m_socket);
			}
			return false;
		}

		private bool isValidSession()
		{
			if (m_pSession == null)
				return false;

			SessionID sessionID = m_pSession.getSessionID();

            // A session already registered belongs to another live connection, so it cannot be
            // bound here; it must also be one of the sessions configured for this port.
            if (Session.isSessionRegistered(sessionID))
                return false;

            return m_sessions.Contains(sessionID);
		}
		#endregion

		private void readFromSocket()
		{
			int size = 0;
			Array.Clear(m_buffer, 0, m_buffer.Length);
			size = sockRead(m_socket, m_buffer, m_buffer.Length);

			// A closed peer gives 0 and a disconnected socket gives -1; both raise
			// SocketRecvFailed.
			if (size <= 0)
				throw new SocketRecvFailed(size);

			// ISO-8859-1 maps each byte to one character, so size characters reach the parser for
			// size bytes.
			string msg = System.Text.Encoding.GetEncoding("ISO-8859-1").GetString(m_buffer, 0, size);

			m_parser.addToStream(msg, size);
		}

		public virtual int sockRead(Socket fd, byte[] msg, int length)
		{
			int size = 0;
			if (fd.Connected)
			{
				try
				{
					size = fd.Receive(msg, msg.Length, SocketFlags.None);
				}
				catch (Exception e)
				{
					throw new SocketRecvFailed("Read failed: " + e.Message);
				}
			}
			else
			{
				return -1;
			}
			return size;
		}

		private bool readMessage(ref string msg)
		{
			try
			{
				return m_parser.readFixMessage(ref msg);
			}
			catch (MessageParseError)
			{
				msg = string.Empty;
			}

			// A parse error leaves msg empty but returns true. readMessages then treats the empty
			// message as invalid and keeps looping for the next one.
			return true; //Return true on error to try parse again.
		}

		private void readMessages(SocketMonitor s)
		{
			if (m_pSession == null)
				return;

			string msg = "";
			while (readMessage(ref msg))
			{
				try
				{
					// An invalid or empty message drops the socket only when the session is not
					// logged on; a logged-on session keeps the connection.
					if (msg.Length > 0)
						m_pSession.next(msg);
					else
						throw new InvalidMessage("Message is empty");
				}
				catch (InvalidMessage)
				{
					// No logging here, handled in Session.cs
					if (!m_pSession.isLoggedOn())
						s.drop(m_socket);
				}
			}
		}

		/// <summary>
		/// Runs the bound session's next() without a message when the monitor times out; unbound
		/// connections are skipped.
		/// </summary>
		public void onTimeout()
		{
			if (m_pSession != null)
				m_pSession.next();
		}
	}
}
