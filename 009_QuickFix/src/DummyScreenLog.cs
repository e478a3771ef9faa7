/*
 * Implements Log with every method empty, so sessions given this log produce no output. The
 * constructors still record the prefix, the three switches and a timestamp, but no method reads
 * them.
 */
namespace QuickFix
{
    /// <summary>
    /// A dummy log that does not print anything
    /// </summary>
    public class DummyScreenLog : Log
    {
        string m_prefix;
        UtcTimeStamp m_time;

        bool m_incoming;
        bool m_outgoing;
        bool m_event;

        public DummyScreenLog(bool incoming, bool outgoing, bool bEvent)
        {
            m_prefix = "GLOBAL";
            m_incoming = incoming;
            m_outgoing = outgoing;
            m_event = bEvent;
            m_time = new UtcTimeStamp();
        }

        public DummyScreenLog(SessionID sessionID, bool incoming, bool outgoing, bool bEvent)
        {
            m_prefix = sessionID.toString();
            m_incoming = incoming;
            m_outgoing = outgoing;
            m_event = bEvent;
            m_time = new UtcTimeStamp();
        }

        #region Log Members

        /// <summary>
        /// There are no resources to release.
        /// </summary>
        public void clear()
        {
            // Nothing to do here...
        }

        /// <summary>
        /// Log an incoming message
        /// </summary>
        /// <param name="value"></param>
        public void onIncoming(string value)
        {
        }

        /// <summary>
        /// Log an outgoing message
        /// </summary>
        /// <param name="value"></param>
        public void onOutgoing(string value)
        {
        }

        /// <summary>
        /// Log an event
        /// </summary>
        /// <param name="value"></param>
        public void onEvent(string value)
        {
        }
        #endregion

    }
}
