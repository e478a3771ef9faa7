/*
 * Keeps sent messages keyed by sequence number, plus the next sender and target sequence numbers,
 * all in memory, so everything is lost with the object. Both counters start at 1. reset returns
 * them to 1, empties the messages and restamps the creation time.
 */
using System.Collections.Generic;

namespace QuickFix
{
	public class MemoryStore : MessageStore
	{
		private IDictionary<int, string> m_messages;
		private int m_nextSenderMsgSeqNum;
		private int m_nextTargetMsgSeqNum;
		private UtcTimeStamp m_creationTime;

		public MemoryStore()
		{
			m_nextSenderMsgSeqNum = 1;
			m_nextTargetMsgSeqNum = 1;
			m_creationTime = new UtcTimeStamp();
			m_messages = new Dictionary<int, string>();
		}

		#region MessageStore Members
		public bool set(int msgSeqNum, string msg)
		{
			// Assigning through the indexer replaces any message already stored under the same
			// number instead of throwing.
			m_messages[msgSeqNum] = msg;
			return true;
		}

		public void get(int begin, int end, List<string> messages)
		{
			messages.Clear();
			// Scans every entry, so cost grows with store size. The range is inclusive at both
			// ends, and results follow dictionary enumeration order rather than sequence order.
			// For example, begin 3 and end 5 over keys 1 to 6 yields the messages for 3, 4 and 5.
			foreach (KeyValuePair<int, string> i in m_messages)
			{
				if (i.Key >= begin && i.Key <= end)
					messages.Add(i.Value);
			}
		}

		public int getNextSenderMsgSeqNum()
		{
			return m_nextSenderMsgSeqNum;
		}

		public int getNextTargetMsgSeqNum()
		{
			return m_nextTargetMsgSeqNum;
		}

		public void setNextSenderMsgSeqNum(int value)
		{
			m_nextSenderMsgSeqNum = value;
		}

		public void setNextTargetMsgSeqNum(int value)
		{
			m_nextTargetMsgSeqNum = value;
		}

		public void incrNextSenderMsgSeqNum()
		{
			m_nextSenderMsgSeqNum++;
		}

		public void incrNextTargetMsgSeqNum()
		{
			m_nextTargetMsgSeqNum++;
		}

		public void setCreationTime(UtcTimeStamp creationTime)
		{
			m_creationTime = creationTime;
		}

		public UtcTimeStamp getCreationTime()
		{
			return m_creationTime;
		}

		public void reset()
		{
			m_nextSenderMsgSeqNum = 1;
			m_nextTargetMsgSeqNum = 1;
			m_messages.Clear();
			m_creationTime.setCurrent();
		}

		public void refresh()
		{
		}
		#endregion
	}
}
