/*
 * Writes log lines to the console in the form <UTC time, prefix, kind> (text). The prefix is
 * GLOBAL or the session ID's string, and kind is incoming, outgoing or event. Each kind can be
 * switched off at construction; its calls then return before doing anything.
 */
using System;

namespace QuickFix
{
    public class ScreenLog : Log
    {
        string m_prefix;
        /// <summary>
        /// A single timestamp object, reused and set to the current time by each logging call.
        /// </summary>
        UtcTimeStamp m_time;
        QfMutex m_mutex = new QfMutex();

        bool m_incoming;
        bool m_outgoing;
        bool m_event;

        public ScreenLog(bool incoming, bool outgoing, bool bEvent)
        {
            m_prefix = "GLOBAL";
            m_incoming = incoming;
            m_outgoing = outgoing;
            m_event = bEvent;
            m_time = new UtcTimeStamp();
        }

        public ScreenLog(SessionID sessionID, bool incoming, bool outgoing, bool bEvent)
        {
            m_prefix = sessionID.toString();
            m_incoming = incoming;
            m_outgoing = outgoing;
            m_event = bEvent;
            m_time = new UtcTimeStamp();
        }

        #region Log Members

        /// <summary>
        /// Nothing is buffered or opened, so clear has nothing to release.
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
            // The switch is checked before any locking, so a disabled kind costs only this test.
            if (!m_incoming)
                return;

            QfMutex mutex = m_mutex;
            mutex.qflock();

            m_time.setCurrent();
            Console.WriteLine("<{0}, {1}, incoming> ({2})", UtcTimeStampConvertor.convert(m_time, false), m_prefix, value);

            mutex.qfunlock();
        }

        /// <summary>
        /// Log an outgoing message
        /// </summary>
        /// <param name="value"></param>
        public void onOutgoing(string value)
        {
            if (!m_outgoing)
                return;

            QfMutex mutex = m_mutex;
            mutex.qflock();

            m_time.setCurrent();
            Console.WriteLine("<{0}, {1}, outgoing> ({2})", UtcTimeStampConvertor.convert(m_time, false), m_prefix, value);

            mutex.qfunlock();
        }

        /// <summary>
        /// Log an event
        /// </summary>
        /// <param name="value"></param>
        public void onEvent(string value)
        {
            if (!m_event)
                return;

            QfMutex mutex = m_mutex;
            mutex.qflock();

            m_time.setCurrent();
            Console.WriteLine("<{0}, {1}, event> ({2})", UtcTimeStampConvertor.convert(m_time, false), m_prefix, value);

            mutex.qfunlock();
        }
        #endregion

    }
}
