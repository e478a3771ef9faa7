/*
 * The FIX session state machine. It logs on and out, keeps both sequence numbers in its message
 * store, sends heartbeats and test requests while the line is quiet and drops a counterparty that
 * stays silent, asks for a resend when a message arrives ahead of the expected number (queueing it
 * until the gap is filled), answers resend requests from the store with the application messages
 * marked PossDupFlag and gap fills for the administrative ones, and resets the numbers as the
 * ResetSeqNumFlag, ResetOnLogout and ResetOnDisconnect settings ask. The socket layer drives it:
 * next() on every quiet second, next(msg) for every message received, disconnect() when the line
 * fails. Every session registers itself under its SessionID, so that a connection can find it from
 * an incoming message and an application can send to it by ID.
 */
using System;
using System.Collections.Generic;

namespace QuickFix
{
    /// <summary>
    /// Runs one FIX session and keeps a static registry that maps SessionIDs to live sessions and
    /// records which of them a connection has claimed. Incoming text goes through next(string),
    /// which parses it, to next(Message, bool), which picks a handler by MsgType. The handlers call
    /// verify() to check logon state and sequence number before the application's fromAdmin or
    /// fromApp runs, and nextQueued() then drains messages that were held back until earlier
    /// numbers arrived. Outgoing messages go through sendRaw(), which stamps the header, stores the
    /// text under its sequence number and hands it to the Responder. Both numbers live in m_store;
    /// per-connection state such as the logon and reset flags, the resend range and the queue is
    /// guarded by m_mutex and cleared by disconnect().
    /// </summary>
    public class Session
    {
        /// <summary>
        /// Filled by the constructor, keyed by SessionID; a second session created with the same ID
        /// replaces the first.
        /// </summary>
        private static Dictionary<SessionID, Session> s_sessions = new Dictionary<SessionID, Session>();
        /// <summary>
        /// IDs claimed by a connection through registerSession; a second claim fails until
        /// unregisterSession releases the ID.
        /// </summary>
        private static HashSet<SessionID> s_registered = new HashSet<SessionID>();
        /// <summary>
        /// Guards both static collections; registerSession calls lookupSession while holding it,
        /// which works because Monitor locks are reentrant on the same thread.
        /// </summary>
        private static object s_mutex = new object();

        /// <summary>
        /// Seconds to wait for the logon reply, counted from m_lastReceivedTime, which
        /// generateLogon sets when the logon goes out.
        /// </summary>
        private const int LOGON_TIMEOUT = 10;
        /// <summary>
        /// Seconds to wait for the logout reply, counted from m_lastSentTime.
        /// </summary>
        private const int LOGOUT_TIMEOUT = 2;

        /// <summary>
        /// Serializes the timer, receiving, sending and disconnect; verify releases it while the
        /// application callbacks run.
        /// </summary>
        private object m_mutex = new object();
        private Application m_application;
        private SessionID m_sessionID;
        private MessageStore m_store;
        private Log m_log;
        private MessageFactory m_messageFactory;
        private DataDictionary m_dataDictionary;
        private SessionTime m_sessionTime;
        private Responder m_responder;
        /// <summary>
        /// True for the side that sends the first logon; only that side reads HeartBtInt from the
        /// settings.
        /// </summary>
        private bool m_initiate;
        private bool m_resetOnLogon;
        private bool m_resetOnLogout;
        private bool m_resetOnDisconnect;
        /// <summary>
        /// Seconds; an acceptor keeps 0 until a logon carrying HeartBtInt arrives, and 0 turns off
        /// every heartbeat, test request and logout timeout check in next().
        /// </summary>
        private int m_heartBtInt;

        /// <summary>
        /// Volatile because logon() writes it without the lock; false makes next() send a logout
        /// and makes nextLogon refuse the counterparty.
        /// </summary>
        private volatile bool m_enabled = true;
        /// <summary>
        /// isLoggedOn() needs both this flag and m_sentLogon; disconnect() clears both.
        /// </summary>
        private volatile bool m_receivedLogon;
        private volatile bool m_sentLogon;
        /// <summary>
        /// Once set, next() applies LOGOUT_TIMEOUT and nextLogout treats an incoming logout as the
        /// reply rather than a request.
        /// </summary>
        private bool m_sentLogout;
        /// <summary>
        /// Set when the counterparty's logon carries ResetSeqNumFlag=Y; m_sentReset marks the same
        /// for this side's logon. nextLogon clears both once the logon is accepted.
        /// </summary>
        private bool m_receivedReset;
        private bool m_sentReset;
        /// <summary>
        /// Text of the logout that next() sends while the session is disabled.
        /// </summary>
        private string m_logoutReason = "";
        private DateTime m_lastSentTime = DateTime.UtcNow;
        private DateTime m_lastReceivedTime = DateTime.UtcNow;
        /// <summary>
        /// Test requests sent since the last accepted message; verify sets it back to 0, and each
        /// one raises the silence needed for the next by another 1.2 heartbeat intervals.
        /// </summary>
        private int m_testRequest;
        /// <summary>
        /// Range of the outstanding resend request; m_resendEnd 0 means none is outstanding.
        /// </summary>
        private int m_resendBegin;
        private int m_resendEnd;
        /// <summary>
        /// Messages that arrived ahead of the expected number, keyed by MsgSeqNum; a repeat of the
        /// same number replaces the earlier one.
        /// </summary>
        private SortedDictionary<int, Message> m_queue = new SortedDictionary<int, Message>();

        internal Session(Application application, MessageStoreFactory storeFactory, SessionID sessionID, Dictionary settings,
                         LogFactory logFactory, MessageFactory messageFactory, bool initiate)
        {
            m_application = application;
            m_sessionID = sessionID;
            m_messageFactory = messageFactory;
            m_initiate = initiate;
            // An acceptor takes its heartbeat interval from the counterparty's logon instead.
            if (initiate)
                m_heartBtInt = (int)settings.getLong(SessionSettings.HEARTBTINT);
            if (settings.has(SessionSettings.DATA_DICTIONARY))
                m_dataDictionary = new DataDictionary(settings.getString(SessionSettings.DATA_DICTIONARY));
            m_sessionTime = new SessionTime(readTime(settings, SessionSettings.START_TIME), readTime(settings, SessionSettings.END_TIME));
            m_resetOnLogon = readFlag(settings, SessionSettings.RESET_SEQUENCE_NUMBER_FLAG);
            m_resetOnLogout = readFlag(settings, SessionSettings.RESET_ON_LOGOUT);
            m_resetOnDisconnect = readFlag(settings, SessionSettings.RESET_ON_DISCONNECT);
            // The store holds both sequence numbers and the sent texts that nextResendRequest
            // reads back.
            m_store = storeFactory.create(sessionID);
            // Without a LogFactory a DummyScreenLog is used, so m_log is never null in the code
            // below.
            m_log = logFactory != null ? logFactory.create(sessionID) : new DummyScreenLog(sessionID, false, false, false);

            // The session is already in the registry when onCreate runs, so lookupSession finds it
            // from inside that callback.
            lock (s_mutex)
                s_sessions[sessionID] = this;
            m_application.onCreate(sessionID);
            m_log.onEvent("Created session");
        }

        /// <summary>
        /// HH:mm:ss; an absent time is midnight, and equal start and end times mean a session
        /// that never closes.
        /// </summary>
        private static UtcTimeOnly readTime(Dictionary settings, string key)
        {
            // Returning midnight for a missing key means a session with neither time set gets
            // equal start and end times.
            if (!settings.has(key))
                return new UtcTimeOnly(0, 0, 0);
            // Fewer than three parts or a non-number throws, and the catch reports it as
            // ConfigError naming the key; "08:30" fails, while extra parts such as "08:30:00:15"
            // are ignored.
            string[] parts = settings.getString(key).Split(':');
            try
            {
                return new UtcTimeOnly(int.Parse(parts[0]), int.Parse(parts[1]), int.Parse(parts[2]));
            }
            catch (Exception)
            {
                throw new ConfigError("Illegal value " + settings.getString(key) + " for " + key);
            }
        }

        private static bool readFlag(Dictionary settings, string key)
        {
            // An absent key counts as false.
            return settings.has(key) && settings.getBool(key);
        }

        #region Registry

        public static Session lookupSession(SessionID sessionID)
        {
            // Returns null for an unknown ID.
            lock (s_mutex)
            {
                Session session;
                s_sessions.TryGetValue(sessionID, out session);
                return session;
            }
        }

        /// <summary>
        /// Finds the session a raw message belongs to from its BeginString, SenderCompID and
        /// TargetCompID; with reverse, the message's sender is this side's target, as it is for a
        /// message received.
        /// </summary>
        public static Session lookupSession(string msg, bool reverse)
        {
            Message message = new Message();
            try
            {
                // Only the header is parsed; a false result means the text is not a usable
                // message, and the lookup returns null.
                if (!message.setStringHeader(msg))
                    return null;
                Message.Header header = message.getHeader();
                string beginString = header.getField(Tags.BeginString);
                string sender = header.getField(Tags.SenderCompID);
                string target = header.getField(Tags.TargetCompID);
                // Example: a received message with SenderCompID B and TargetCompID A, looked up
                // with reverse, gives SessionID(BeginString, A, B, ""), the local session that
                // sends as A.
                return lookupSession(reverse ? new SessionID(beginString, target, sender, "") : new SessionID(beginString, sender, target, ""));
            }
            catch (InvalidMessage)
            {
                // A malformed header or a missing field yields null rather than an exception.
                return null;
            }
            catch (FieldNotFound)
            {
                return null;
            }
        }

        public static bool isSessionRegistered(SessionID sessionID)
        {
            lock (s_mutex)
                return s_registered.Contains(sessionID);
        }

        /// <summary>
        /// Marks the session as served by a connection; null when it does not exist or another
        /// connection serves it already.
        /// </summary>
        public static Session registerSession(SessionID sessionID)
        {
            lock (s_mutex)
            {
                // Lookup and claim happen under one lock, so two connections racing for the same
                // ID cannot both get the session.
                Session session = lookupSession(sessionID);
                if (session == null || s_registered.Contains(sessionID))
                    return null;
                s_registered.Add(sessionID);
                return session;
            }
        }

        public static void unregisterSession(SessionID sessionID)
        {
            // Removing an ID that was never claimed does nothing.
            lock (s_mutex)
                s_registered.Remove(sessionID);
        }

        public static bool sendToTarget(Message message, SessionID sessionID)
        {
            // An unknown ID throws RuntimeError; a false return instead means the message was not
            // sent, although an application message is stored either way.
            Session session = lookupSession(sessionID);
            if (session == null)
                throw new RuntimeError("Session not found: " + sessionID.toString());
            message.setSessionID(sessionID);
            return session.send(message);
        }

        #endregion

        public SessionID getSessionID() { return m_sessionID; }
        public Log getLog() { return m_log; }
        public Application getApplication() { return m_application; }
        public bool isEnabled() { return m_enabled; }
        public bool isLoggedOn() { return m_receivedLogon && m_sentLogon; }
        public bool sentLogon() { return m_sentLogon; }
        public bool isSessionTime() { return m_sessionTime.isSessionTime(); }

        public void setResponder(Responder responder)
        {
            // Until a responder is set, send(string) returns false, even though messages are still
            // logged and stored.
            lock (m_mutex)
                m_responder = responder;
        }

        public void logon()
        {
            // Sends nothing by itself; an initiator's next() sends the logon on its next run once
            // m_enabled is true and no logon has been sent.
            m_enabled = true;
            m_logoutReason = "";
        }

        /// <summary>
        /// The logout goes out, with the reason as its Text, on the next call of next().
        /// </summary>
        public void logout(string reason)
        {
            lock (m_mutex)
            {
                // Both fields change under the lock so next() never sees the flag without its
                // reason.
                m_enabled = false;
                m_logoutReason = reason;
            }
        }

        public void logout()
        {
            logout("");
        }

        public void disconnect()
        {
            lock (m_mutex)
            {
                // The connection is dropped before any callback, and the null check makes a
                // repeated call skip it.
                if (m_responder != null)
                {
                    m_log.onEvent("Disconnecting");
                    m_responder.disconnect();
                    m_responder = null;
                }
                // onLogout fires only if some logon had happened; the flags are cleared first, so
                // a second disconnect() does not repeat the callback.
                if (m_receivedLogon || m_sentLogon)
                {
                    m_receivedLogon = false;
                    m_sentLogon = false;
                    m_application.onLogout(m_sessionID);
                }
                m_sentLogout = false;
                m_receivedReset = false;
                m_sentReset = false;
                // Out-of-order messages waiting for a resend are discarded together with the
                // connection.
                m_queue.Clear();
                m_logoutReason = "";
                // m_enabled is left alone, so a session disabled by logout() stays disabled after
                // the disconnect.
                if (m_resetOnDisconnect)
                    m_store.reset();
                // Forgets any outstanding resend request, so the next gap starts a new one.
                m_resendBegin = m_resendEnd = 0;
            }
        }

        #region Timer

        /// <summary>
        /// Called while the line is quiet: starts the logon of an initiator, sends a pending
        /// logout, and keeps the line alive with heartbeats and test requests, dropping it when
        /// the counterparty stays silent or does not answer a logon or logout in time.
        /// </summary>
        public void next()
        {
            lock (m_mutex)
            {
                DateTime now = DateTime.UtcNow;
                // Outside session hours every run ends here: a logout goes out if logged on, the
                // line drops, and the store is reset whatever the Reset settings say.
                if (!isSessionTime())
                {
                    if (isLoggedOn() && !m_sentLogout)
                        generateLogout("Session end");
                    disconnect();
                    m_store.reset();
                    return;
                }
                // A disabled session that is not logged on has nothing to do; otherwise the logout
                // goes out once, and the checks below then apply LOGOUT_TIMEOUT.
                if (!m_enabled)
                {
                    if (!isLoggedOn())
                        return;
                    if (!m_sentLogout)
                    {
                        m_log.onEvent("Initiated logout request");
                        generateLogout(m_logoutReason);
                    }
                }
                // Before the counterparty's logon: an initiator sends its logon once, and then
                // disconnects on the first run at least LOGON_TIMEOUT seconds later, e.g. logon
                // sent at 12:00:00, dropped at 12:00:10 or after. An acceptor waits with nothing
                // to do.
                if (!m_receivedLogon)
                {
                    if (m_initiate && !m_sentLogon)
                    {
                        m_log.onEvent(generateLogon() ? "Initiated logon request" : "Error during logon request initiation");
                    }
                    else if (m_sentLogon && (now - m_lastReceivedTime).TotalSeconds >= LOGON_TIMEOUT)
                    {
                        m_log.onEvent("Timed out waiting for logon response");
                        disconnect();
                    }
                    return;
                }
                if (m_heartBtInt == 0)
                    return;
                // Measured from the last message sent, which is the logout itself unless something
                // else went out after it.
                if (m_sentLogout && (now - m_lastSentTime).TotalSeconds >= LOGOUT_TIMEOUT)
                {
                    m_log.onEvent("Timed out waiting for logout response");
                    disconnect();
                    return;
                }
                double sinceSent = (now - m_lastSentTime).TotalSeconds;
                double sinceReceived = (now - m_lastReceivedTime).TotalSeconds;
                // Nothing is due while traffic has gone both ways within one interval.
                if (sinceSent < m_heartBtInt && sinceReceived < m_heartBtInt)
                    return;
                // Worked example with HeartBtInt 30: after 36 s of silence one test request goes
                // out; its next threshold, 1.2 * 2 * 30 = 72, equals the disconnect threshold 2.4
                // * 30 = 72, which is checked first, so the line drops at 72 s without a second
                // test request.
                if (sinceReceived >= 2.4 * m_heartBtInt)
                {
                    m_log.onEvent("Timed out waiting for heartbeat");
                    disconnect();
                }
                else if (sinceReceived >= 1.2 * (m_testRequest + 1) * m_heartBtInt)
                {
                    generateTestRequest("TEST");
                    m_testRequest++;
                    m_log.onEvent("Sent test request TEST");
                }
                else if (sinceSent >= m_heartBtInt && m_testRequest == 0)
                {
                    generateHeartbeat(null);
                }
            }
        }

        #endregion

        #region Receiving

        /// <summary>
        /// Parses and handles one raw message. A message that cannot be parsed throws
        /// InvalidMessage; when it was a Logon, the session is disconnected first.
        /// </summary>
        public void next(string msg)
        {
            lock (m_mutex)
            {
                // Logged before parsing, so even unparsable text appears in the log.
                m_log.onIncoming(msg);
                Message message;
                try
                {
                    try
                    {
                        // The type is read from the raw text first, so the factory can build the
                        // message class for this session's BeginString before the full text is
                        // parsed into it with the DataDictionary, when one is configured.
                        message = m_messageFactory.create(m_sessionID.getBeginString().getValue(), new Message().identifyType(msg).getValue());
                        message.setString(msg, true, m_dataDictionary);
                    }
                    catch (FieldConvertError e)
                    {
                        // Both parse errors become InvalidMessage, so callers handle one exception
                        // type.
                        throw new InvalidMessage(e.Message);
                    }
                    catch (MessageParseError e)
                    {
                        throw new InvalidMessage(e.Message);
                    }
                }
                catch (InvalidMessage e)
                {
                    m_log.onEvent(e.Message);
                    // A raw search for the MsgType field with value A between field delimiters,
                    // since the parse failed; a bad logon drops the line, while other bad messages
                    // only throw and leave the expected number unchanged.
                    if (msg.Contains("\x0001" + "35=A\x0001"))
                    {
                        m_log.onEvent("Logon message is not valid");
                        disconnect();
                    }
                    throw;
                }
                // queued is false, so nextQueued runs afterwards.
                next(message, false);
            }
        }

        private void next(Message message, bool queued)
        {
            // Declared outside the try so the FieldNotFound handler can tell whether the failed
            // message was a logon.
            string msgType = "";
            try
            {
                Message.Header header = message.getHeader();
                msgType = header.getField(Tags.MsgType);
                // A wrong BeginString ends the session before any handler or number check runs.
                if (header.getField(Tags.BeginString) != m_sessionID.getBeginString().getValue())
                {
                    m_log.onEvent("Incorrect BeginString");
                    generateLogout("Incorrect BeginString");
                    disconnect();
                    return;
                }
                switch (msgType)
                {
                    case "A": nextLogon(message); break;
                    case "0": nextHeartbeat(message); break;
                    case "1": nextTestRequest(message); break;
                    case "2": nextResendRequest(message); break;
                    case "3": nextReject(message); break;
                    case "4": nextSequenceReset(message); break;
                    case "5": nextLogout(message); break;
                    default:
                        // Application messages are checked in both directions and advance the
                        // expected number only when verify accepts them.
                        if (verify(message, true, true))
                            m_store.incrNextTargetMsgSeqNum();
                        break;
                }
            }
            catch (FieldNotFound e)
            {
                // A logon missing a field drops the line; any other message is rejected with the
                // missing tag, and generateReject moves the expected number past it if it was the
                // expected one.
                if (msgType == "A")
                {
                    m_log.onEvent("Required field missing from logon");
                    disconnect();
                }
                else
                    generateReject(message, 1, e.field, "Required tag missing");
            }
            catch (FieldConvertError)
            {
                generateReject(message, 6, 0, "Incorrect data format for value");
            }
            // Only the top-level call drains the queue; nextQueued passes true so its nested calls
            // do not start another drain.
            if (!queued)
                nextQueued();
            // Runs the timer logic after each message while logged on, so a pending logout or a
            // due heartbeat goes out without waiting for the next quiet second.
            if (isLoggedOn())
                next();
        }

        private void nextLogon(Message logon)
        {
            // A disabled session refuses the counterparty's logon by dropping the line.
            if (!m_enabled)
            {
                m_log.onEvent("Session is not enabled for logon");
                disconnect();
                return;
            }
            if (logon.isSetField(Tags.ResetSeqNumFlag) && logon.getField(Tags.ResetSeqNumFlag) == "Y")
                m_receivedReset = true;
            if (m_receivedReset)
            {
                m_log.onEvent("Logon contains ResetSeqNumFlag=Y, reseting sequence numbers to 1");
                // When this side's logon already carried the flag, sendRaw reset the store then;
                // resetting again here would give the next message the number that logon already
                // used.
                if (!m_sentReset)
                    m_store.reset();
            }
            // An initiator accepts a logon it did not ask for only when that logon requests a
            // reset.
            if (m_initiate && !m_sentLogon && !m_receivedReset)
            {
                m_log.onEvent("Received logon response before sending request");
                disconnect();
                return;
            }
            // An acceptor with ResetSeqNumFlag configured resets before verify, so the logon is
            // checked against an expected number of 1.
            if (!m_initiate && m_resetOnLogon)
                m_store.reset();
            // verify does not check for a number that is too high here; that case is handled
            // below, after the logon is recorded.
            if (!verify(logon, false, true))
                return;
            m_receivedLogon = true;
            // An acceptor replies to the logon, and so does an initiator when the counterparty
            // requested a reset this side had not started; a request without HeartBtInt keeps the
            // current interval.
            if (!m_initiate || (m_receivedReset && !m_sentReset))
            {
                if (logon.isSetField(Tags.HeartBtInt))
                    m_heartBtInt = logon.getInt(Tags.HeartBtInt);
                m_log.onEvent("Received logon request");
                generateLogon(logon);
                m_log.onEvent("Responding to logon request");
            }
            else
                m_log.onEvent("Received logon response");
            // Captured before both flags are cleared, since the gap check below still needs it.
            bool reset = m_receivedReset;
            m_sentReset = false;
            m_receivedReset = false;
            int msgSeqNum = seqNumOf(logon);
            // Example: expected 5, logon numbered 9 and no reset: the logon is queued and a resend
            // from 5 is requested, with 8 remembered as its end. With a reset the number is
            // accepted whatever it is.
            if (msgSeqNum > m_store.getNextTargetMsgSeqNum() && !reset)
                doTargetTooHigh(logon);
            else
                m_store.incrNextTargetMsgSeqNum();
            // For an acceptor, generateLogon has just set m_sentLogon, so onLogon fires here.
            if (isLoggedOn())
                m_application.onLogon(m_sessionID);
        }

        private void nextHeartbeat(Message heartbeat)
        {
            if (verify(heartbeat, true, true))
                m_store.incrNextTargetMsgSeqNum();
        }

        private void nextTestRequest(Message testRequest)
        {
            if (!verify(testRequest, true, true))
                return;
            // The heartbeat echoes the TestReqID; a test request without one reaches the
            // FieldNotFound handler in next(Message, bool) after verify has already passed it to
            // the application.
            generateHeartbeat(testRequest.getField(Tags.TestReqID));
            m_store.incrNextTargetMsgSeqNum();
        }

        private void nextReject(Message reject)
        {
            // Only a number that is too low is checked, so a reject ahead of sequence is processed
            // and the expected number moves up by one.
            if (verify(reject, false, true))
                m_store.incrNextTargetMsgSeqNum();
        }

        private void nextLogout(Message logout)
        {
            // Neither number check applies, so a logout is honoured whatever its number.
            if (!verify(logout, false, false))
                return;
            if (!m_sentLogout)
            {
                m_log.onEvent("Received logout request");
                generateLogout("");
                m_log.onEvent("Sending logout response");
            }
            else
                m_log.onEvent("Received logout response");
            // The expected number advances before the optional reset, so ResetOnLogout leaves both
            // numbers restarted.
            m_store.incrNextTargetMsgSeqNum();
            if (m_resetOnLogout)
                m_store.reset();
            disconnect();
        }

        /// <summary>
        /// A gap fill moves the expected number forward like any message in sequence; a plain
        /// reset moves it whatever the message's own number. Moving it back is rejected.
        /// </summary>
        private void nextSequenceReset(Message sequenceReset)
        {
            bool isGapFill = sequenceReset.isSetField(Tags.GapFillFlag) && sequenceReset.getField(Tags.GapFillFlag) == "Y";
            // A gap fill gets both number checks; a plain reset gets neither, so it applies even
            // when its own number is out of order.
            if (!verify(sequenceReset, isGapFill, isGapFill))
                return;
            // Without NewSeqNo nothing more happens and the expected number stays where it is.
            if (!sequenceReset.isSetField(Tags.NewSeqNo))
                return;
            int newSeqNo = sequenceReset.getInt(Tags.NewSeqNo);
            m_log.onEvent("Received SequenceReset FROM: " + m_store.getNextTargetMsgSeqNum() + " TO: " + newSeqNo);
            // Example with 10 expected: NewSeqNo 15 sets 15, NewSeqNo 10 changes nothing, and
            // NewSeqNo 7 is rejected; generateReject leaves the number alone for sequence resets.
            if (newSeqNo > m_store.getNextTargetMsgSeqNum())
                m_store.setNextTargetMsgSeqNum(newSeqNo);
            else if (newSeqNo < m_store.getNextTargetMsgSeqNum())
                generateReject(sequenceReset, 5, Tags.NewSeqNo, "Value is incorrect (out of range) for this tag");
        }

        /// <summary>
        /// Sends the stored application messages of the asked range again, marked PossDupFlag,
        /// and covers stored administrative messages and numbers missing from the store with
        /// gap fills.
        /// </summary>
        private void nextResendRequest(Message resendRequest)
        {
            // Neither number check applies, so a resend request is served even when it arrives out
            // of order.
            if (!verify(resendRequest, false, false))
                return;
            int begin = resendRequest.getInt(Tags.BeginSeqNo);
            int end = resendRequest.getInt(Tags.EndSeqNo);
            m_log.onEvent("Received ResendRequest FROM: " + begin + " TO: " + end);
            // Example: with 21 as the next sender number, a request for 5 to 0 or 5 to 99 becomes
            // 5 to 20.
            int lastSent = m_store.getNextSenderMsgSeqNum() - 1;
            if (end == 0 || end > lastSent)
                end = lastSent;

            List<string> stored = new List<string>();
            m_store.get(begin, end, stored);
            // Keyed by each stored message's own number, so the walk below runs in sequence order.
            SortedDictionary<int, Message> messages = new SortedDictionary<int, Message>();
            foreach (string text in stored)
            {
                Message message = new Message(text, m_dataDictionary, false);
                messages[seqNumOf(message)] = message;
            }

            // current is the first number not yet covered and gapStart begins an open run to be
            // gap-filled, 0 meaning none. Example for 5 to 10 with a heartbeat at 5, application
            // messages at 6 and 8, and 7, 9 and 10 missing: gap fill 5 to 6, resend 6, gap fill 7
            // to 8, resend 8, then gap fill 9 to 11 after the loop.
            int current = begin;
            int gapStart = 0;
            foreach (KeyValuePair<int, Message> i in messages)
            {
                if (i.Key > current && gapStart == 0)
                    gapStart = current;
                string msgType = i.Value.getHeader().getField(Tags.MsgType);
                // Rejects are resent like application messages; other administrative messages fall
                // into the gap.
                if (Message.isAdminMsgType(msgType) && msgType != "3")
                {
                    if (gapStart == 0)
                        gapStart = i.Key;
                }
                else
                {
                    if (gapStart != 0)
                    {
                        generateSequenceReset(gapStart, i.Key);
                        gapStart = 0;
                    }
                    // The message goes out again under its stored number.
                    resend(i.Value);
                }
                current = i.Key + 1;
            }
            // Numbers after the last stored message up to end are gap-filled as well; when begin
            // is past end, nothing is sent.
            if (current <= end && gapStart == 0)
                gapStart = current;
            if (gapStart != 0)
                generateSequenceReset(gapStart, end + 1);

            int msgSeqNum = seqNumOf(resendRequest);
            // The expected number advances only when the request was exactly the expected message.
            if (msgSeqNum == m_store.getNextTargetMsgSeqNum())
                m_store.incrNextTargetMsgSeqNum();
        }

        /// <summary>
        /// Checks the logon state and the sequence number and, when the message is to be
        /// processed now, hands it to the application. A number ahead of the expected one queues
        /// the message and asks for a resend; one behind it ends the session unless the message is
        /// a possible duplicate, which is dropped.
        /// </summary>
        private bool verify(Message message, bool checkTooHigh, bool checkTooLow)
        {
            Message.Header header = message.getHeader();
            string msgType = header.getField(Tags.MsgType);
            int msgSeqNum = seqNumOf(message);
            // A wrong logon state drops the line without a logout.
            if (!validLogonState(msgType))
            {
                m_log.onEvent("Logon state is not valid for message");
                disconnect();
                return false;
            }
            // Any message that passes the state check counts as activity for the heartbeat logic,
            // even if its number is then refused.
            m_lastReceivedTime = DateTime.UtcNow;
            m_testRequest = 0;

            int expected = m_store.getNextTargetMsgSeqNum();
            if (checkTooHigh && msgSeqNum > expected)
            {
                // Returns false so the handler does not advance the number; nextQueued processes
                // the message once the gap is filled.
                doTargetTooHigh(message);
                return false;
            }
            if (checkTooLow && msgSeqNum < expected)
            {
                // A possible duplicate that is too low is dropped silently, leaving the expected
                // number unchanged.
                if (header.isSetField(Tags.PossDupFlag) && header.getField(Tags.PossDupFlag) == "Y")
                    return false;
                string text = "MsgSeqNum too low, expecting " + expected + " but received " + msgSeqNum;
                m_log.onEvent(text);
                generateLogout(text);
                disconnect();
                return false;
            }
            // Example: with a resend for 5 to 8 outstanding, message 8 arriving clears the range,
            // so a later gap sends a new request.
            if ((checkTooHigh || checkTooLow) && m_resendEnd != 0 && msgSeqNum >= m_resendEnd)
            {
                m_log.onEvent("ResendRequest for messages FROM: " + m_resendBegin + " TO: " + m_resendEnd + " has been satisfied.");
                m_resendBegin = m_resendEnd = 0;
            }

            // The application runs without the session lock, as in QuickFIX: a handler that waits
            // on another thread which sends on this session would otherwise never return.
            System.Threading.Monitor.Exit(m_mutex);
            try
            {
                // Administrative types go to fromAdmin, all others to fromApp.
                if (Message.isAdminMsgType(msgType))
                    m_application.fromAdmin(message, m_sessionID);
                else
                    m_application.fromApp(message, m_sessionID);
            }
            finally
            {
                // Re-entered in finally so an exception from the application leaves the method
                // with the lock held again, as the caller's lock statement expects when it exits.
                System.Threading.Monitor.Enter(m_mutex);
            }
            return true;
        }

        private bool validLogonState(string msgType)
        {
            // A reset in progress accepts any type; otherwise a logon is valid before the
            // counterparty's logon, any other type after it, a logout after this side's logon,
            // anything but a logout after this side's logout, and sequence resets and rejects at
            // any time. Example: an acceptor that gets a heartbeat before any logon finds none of
            // these true and disconnects.
            if ((msgType == "A" && m_sentReset) || m_receivedReset)
                return true;
            if ((msgType == "A" && !m_receivedLogon) || (msgType != "A" && m_receivedLogon))
                return true;
            if (msgType == "5" && m_sentLogon)
                return true;
            if (msgType != "5" && m_sentLogout)
                return true;
            return msgType == "4" || msgType == "3";
        }

        private void doTargetTooHigh(Message message)
        {
            int msgSeqNum = seqNumOf(message);
            m_log.onEvent("MsgSeqNum too high, expecting " + m_store.getNextTargetMsgSeqNum() + " but received " + msgSeqNum);
            // The message is queued even when no new resend request is sent.
            m_queue[msgSeqNum] = message;
            // Example: with 5 to 8 outstanding, message 12 sends no second request, because the
            // first asked for everything from 5 on with EndSeqNo 0.
            if (m_resendEnd != 0 && msgSeqNum >= m_resendBegin)
            {
                m_log.onEvent("Already sent ResendRequest FROM: " + m_resendBegin + " TO: " + m_resendEnd + ".  Not sending another.");
                return;
            }
            generateResendRequest(msgSeqNum);
        }

        /// <summary>
        /// Handles the queued messages that are now in sequence, in order.
        /// </summary>
        private void nextQueued()
        {
            Message message;
            // Each pass looks up the current expected number, so the loop stops as soon as the
            // handler does not advance it or disconnect() empties the queue.
            while (m_queue.TryGetValue(m_store.getNextTargetMsgSeqNum(), out message))
            {
                int msgSeqNum = m_store.getNextTargetMsgSeqNum();
                // Removed before handling so a handler that leaves the number unchanged does not
                // make the loop find the same message again.
                m_queue.Remove(msgSeqNum);
                m_log.onEvent("Processing QUEUED message: " + msgSeqNum);
                string msgType = message.getHeader().getField(Tags.MsgType);
                // A queued logon or resend request is not handed to its handler again; only the
                // expected number moves past it.
                if (msgType == "A" || msgType == "2")
                    m_store.incrNextTargetMsgSeqNum();
                else
                    next(message, true);
            }
        }

        private static int seqNumOf(Message message)
        {
            return message.getHeader().getInt(Tags.MsgSeqNum);
        }

        #endregion

        #region Sending

        public bool send(Message message)
        {
            // Passing 0 gives the message the next sender number and stores it.
            lock (m_mutex)
                return sendRaw(message, 0);
        }

        /// <summary>
        /// Fills in the header and sends. With num 0 the message takes the next sender number and
        /// is stored; otherwise it goes out under num and is not stored. An application message
        /// goes out only while logged on; it is stored either way.
        /// </summary>
        private bool sendRaw(Message message, int num)
        {
            Message.Header header = message.getHeader();
            // The session's own BeginString and CompIDs are set on every outgoing message,
            // whatever the caller put there.
            header.setField(m_sessionID.getBeginString());
            header.setField(m_sessionID.getSenderCompID());
            header.setField(m_sessionID.getTargetCompID());
            // A positive num is used for gap fills, which go out under an old number.
            header.setField(new IntField(Tags.MsgSeqNum, num > 0 ? num : m_store.getNextSenderMsgSeqNum()));
            header.setField(new UtcTimeStampField(Tags.SendingTime, DateTime.UtcNow, true));

            string msgType = header.getField(Tags.MsgType);
            bool send;
            if (Message.isAdminMsgType(msgType))
            {
                // toAdmin runs before the reset check, so a ResetSeqNumFlag the application adds
                // to a logon takes effect.
                m_application.toAdmin(message, m_sessionID);
                // A logon that replies to a received reset skips this, since nextLogon already
                // reset the store.
                if (msgType == "A" && !m_receivedReset)
                {
                    bool resetSeqNumFlag = message.isSetField(Tags.ResetSeqNumFlag) && message.getField(Tags.ResetSeqNumFlag) == "Y";
                    if (resetSeqNumFlag)
                    {
                        // The number set above predates the reset, so it is rewritten; e.g. with
                        // 57 next, the logon goes out as 1.
                        m_store.reset();
                        header.setField(new IntField(Tags.MsgSeqNum, m_store.getNextSenderMsgSeqNum()));
                    }
                    m_sentReset = resetSeqNumFlag;
                }
                // Logon, logout, resend request and sequence reset go out before the logon
                // completes; other administrative messages wait for it.
                send = msgType == "A" || msgType == "5" || msgType == "2" || msgType == "4" || isLoggedOn();
            }
            else
            {
                m_application.toApp(message, m_sessionID);
                send = isLoggedOn();
            }

            string text = message.toString();
            // Stored under the number in the header, then the sender number advances, whether or
            // not the message is actually sent.
            if (num == 0)
            {
                m_store.set(m_store.getNextSenderMsgSeqNum(), text);
                m_store.incrNextSenderMsgSeqNum();
            }
            // When send is false the text is neither logged as outgoing nor handed to the
            // responder.
            return send && this.send(text);
        }

        private bool send(string text)
        {
            m_log.onOutgoing(text);
            // Updated even when there is no responder or the send fails, so the heartbeat timer
            // counts the attempt.
            m_lastSentTime = DateTime.UtcNow;
            return m_responder != null && m_responder.send(text);
        }

        private void resend(Message message)
        {
            Message.Header header = message.getHeader();
            // The old SendingTime becomes OrigSendingTime before the new one is set; the message
            // is not stored again and keeps its number.
            if (header.isSetField(Tags.SendingTime))
                header.setField(new FieldBase(Tags.OrigSendingTime, header.getField(Tags.SendingTime)));
            header.setField(new BooleanField(Tags.PossDupFlag, true));
            header.setField(new UtcTimeStampField(Tags.SendingTime, DateTime.UtcNow, true));
            m_application.toApp(message, m_sessionID);
            send(message.toString());
        }

        private static Message newMessage(string msgType)
        {
            Message message = new Message();
            message.getHeader().setField(new MsgType(msgType));
            return message;
        }

        /// <summary>
        /// An initiator's logon; with ResetSeqNumFlag set both numbers restart at 1 and the logon
        /// asks the counterparty to do the same.
        /// </summary>
        private bool generateLogon()
        {
            Message logon = newMessage("A");
            logon.setField(new IntField(Tags.EncryptMethod, 0));
            logon.setField(new IntField(Tags.HeartBtInt, m_heartBtInt));
            // ResetOnLogon resets before the check below, so its logon always carries the flag.
            if (m_resetOnLogon)
                m_store.reset();
            // Example: ResetOnDisconnect set and the last disconnect reset the store, so both
            // numbers are 1 and the logon carries ResetSeqNumFlag=Y, which sendRaw then records in
            // m_sentReset.
            if ((m_resetOnLogon || m_resetOnLogout || m_resetOnDisconnect)
                && m_store.getNextSenderMsgSeqNum() == 1 && m_store.getNextTargetMsgSeqNum() == 1)
                logon.setField(new BooleanField(Tags.ResetSeqNumFlag, true));
            // Restarts the clock that LOGON_TIMEOUT counts from.
            m_lastReceivedTime = DateTime.UtcNow;
            m_testRequest = 0;
            // Set before sending; if the send fails the flag stays set, so next() does not retry
            // and the logon timeout drops the line.
            m_sentLogon = true;
            return sendRaw(logon, 0);
        }

        private void generateLogon(Message request)
        {
            Message logon = newMessage("A");
            logon.setField(new IntField(Tags.EncryptMethod, 0));
            logon.setField(new IntField(Tags.HeartBtInt, m_heartBtInt));
            // Echoes a requested reset; sendRaw does not reset the store again because
            // m_receivedReset is set.
            if (m_receivedReset)
                logon.setField(new BooleanField(Tags.ResetSeqNumFlag, true));
            m_lastReceivedTime = DateTime.UtcNow;
            m_testRequest = 0;
            m_sentLogon = true;
            sendRaw(logon, 0);
        }

        private void generateLogout(string text)
        {
            Message logout = newMessage("5");
            if (!string.IsNullOrEmpty(text))
                logout.setField(new StringField(Tags.Text, text));
            sendRaw(logout, 0);
            // Set after sendRaw even when the logout was not delivered, so the logout timeout
            // still applies.
            m_sentLogout = true;
        }

        private void generateHeartbeat(string testReqID)
        {
            Message heartbeat = newMessage("0");
            // null sends a plain heartbeat; a TestReqID makes it the reply to a test request.
            if (testReqID != null)
                heartbeat.setField(new StringField(Tags.TestReqID, testReqID));
            sendRaw(heartbeat, 0);
        }

        private void generateTestRequest(string id)
        {
            Message testRequest = newMessage("1");
            testRequest.setField(new StringField(Tags.TestReqID, id));
            sendRaw(testRequest, 0);
        }

        /// <summary>
        /// Asks for everything from the expected number on (EndSeqNo 0) and remembers that the
        /// messages up to the one before msgSeqNum are missing.
        /// </summary>
        private void generateResendRequest(int msgSeqNum)
        {
            // Example: expected 5 and message 9 arrives: the request asks for 5 to 0 and the
            // session remembers 5 to 8.
            int begin = m_store.getNextTargetMsgSeqNum();
            Message resendRequest = newMessage("2");
            resendRequest.setField(new IntField(Tags.BeginSeqNo, begin));
            resendRequest.setField(new IntField(Tags.EndSeqNo, 0));
            sendRaw(resendRequest, 0);
            m_log.onEvent("Sent ResendRequest FROM: " + begin + " TO: " + (msgSeqNum - 1));
            m_resendBegin = begin;
            m_resendEnd = msgSeqNum - 1;
        }

        private void generateSequenceReset(int begin, int end)
        {
            Message sequenceReset = newMessage("4");
            sequenceReset.setField(new BooleanField(Tags.GapFillFlag, true));
            sequenceReset.setField(new IntField(Tags.NewSeqNo, end));
            // Sent under begin with PossDupFlag and not stored; e.g. (9, 11) goes out as message 9
            // with NewSeqNo 11. begin must be positive, or sendRaw would assign a fresh number and
            // store it.
            sequenceReset.getHeader().setField(new BooleanField(Tags.PossDupFlag, true));
            sequenceReset.getHeader().setField(new UtcTimeStampField(Tags.OrigSendingTime, DateTime.UtcNow, true));
            sendRaw(sequenceReset, begin);
            m_log.onEvent("Sent SequenceReset TO: " + end);
        }

        private void generateReject(Message message, int reason, int field, string text)
        {
            Message reject = newMessage("3");
            // An absent MsgSeqNum reports 0 and an absent MsgType is left out of the reject.
            int msgSeqNum = message.getHeader().isSetField(Tags.MsgSeqNum) ? seqNumOf(message) : 0;
            string msgType = message.getHeader().isSetField(Tags.MsgType) ? message.getHeader().getField(Tags.MsgType) : "";
            reject.setField(new IntField(Tags.RefSeqNum, msgSeqNum));
            if (msgType.Length > 0)
                reject.setField(new StringField(Tags.RefMsgType, msgType));
            reject.setField(new IntField(Tags.SessionRejectReason, reason));
            if (field != 0)
                reject.setField(new IntField(Tags.RefTagID, field));
            reject.setField(new StringField(Tags.Text, text));
            // Example: expected 7 and application message 7 lacks a field: the reject sets the
            // expected number to 8. Logons and sequence resets are left to their own handlers.
            if (msgType != "A" && msgType != "4" && msgSeqNum == m_store.getNextTargetMsgSeqNum())
                m_store.incrNextTargetMsgSeqNum();
            m_log.onEvent("Message " + msgSeqNum + " Rejected: " + text);
            sendRaw(reject, 0);
        }

        #endregion
    }
}
