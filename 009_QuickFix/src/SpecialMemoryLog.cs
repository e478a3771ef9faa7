/*
 * Keeps text in three in-memory lists, one each for incoming, outgoing and event messages, and
 * each list is gated by a flag fixed at construction. Each accepted event is also raised through
 * specialOnEvent between qflock and qfunlock. That event is how the factory echoes events to the
 * console.
 */
using System.Collections.Generic;

namespace QuickFix
{
	/// <summary>
	/// Special memory Log
	/// </summary>
	public class SpecialMemoryLog : Log
	{
		private string m_prefix;
		private UtcTimeStamp m_time;
		private QfMutex m_mutex = new QfMutex();
		private bool m_incoming;
		private bool m_outgoing;
		private bool m_event;
		private List<string> m_incomingList;
		private List<string> m_outgoingList;
		private List<string> m_eventList;

		public SpecialMemoryLog(bool incoming, bool outgoing, bool bEvent)
		{
			m_prefix = "GLOBAL";
			m_incoming = incoming;
			m_outgoing = outgoing;
			m_event = bEvent;
			m_time = new UtcTimeStamp();
			m_incomingList = new List<string>();
			m_outgoingList = new List<string>();
			m_eventList = new List<string>();
		}

		public SpecialMemoryLog(SessionID sessionID, bool incoming, bool outgoing, bool bEvent)
		{
			// A session-scoped log takes its prefix from the session ID, while the global
			// constructor uses GLOBAL instead.
			m_prefix = sessionID.toString();
			m_incoming = incoming;
			m_outgoing = outgoing;
			m_event = bEvent;
			m_time = new UtcTimeStamp();
			m_incomingList = new List<string>();
			m_outgoingList = new List<string>();
			m_eventList = new List<string>();
		}

		public void clear()
		{
		}

		public void onIncoming(string value)
		{
			// A false flag makes the call a no-op, so nothing is kept for that direction.
			if (!m_incoming)
				return;
			QfMutex mutx = m_mutex;
			mutx.qflock();
			m_time.setCurrent();
			m_incomingList.Add(value);
			mutx.qfunlock();
		}

		public void onOutgoing(string value)
		{
			if (!m_outgoing)
				return;
			QfMutex mutx = m_mutex;
			mutx.qflock();
			m_time.setCurrent();
			m_outgoingList.Add(value);
			mutx.qfunlock();
		}

		public void onEvent(string value)
		{
			if (!m_event)
				return;
			QfMutex mutx = m_mutex;
			mutx.qflock();
			m_time.setCurrent();
			m_eventList.Add(value);
			// Subscribers run inside the locked section, so a slow handler delays this call's
			// return.
			specialOnEvent(value);
			mutx.qfunlock();
		}

		public delegate void specialonEventDel(string value);
		public event specialonEventDel specialOnEvent;
	};
}
