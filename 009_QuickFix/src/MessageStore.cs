/*
 * Contract for message storage keyed by sequence number, with separate next sender and target
 * counters, a creation time, reset and refresh; MemoryStore implements it.
 */
using System.Collections.Generic;

namespace QuickFix
{
	public interface MessageStore
	{
		bool set(int msgSeqNum, string msg);

		void get(int begin, int end,
				List<string> messages);

		int getNextSenderMsgSeqNum();

		int getNextTargetMsgSeqNum();

		void setNextSenderMsgSeqNum(int num);

		void setNextTargetMsgSeqNum(int num);

		void incrNextSenderMsgSeqNum();

		void incrNextTargetMsgSeqNum();

		UtcTimeStamp getCreationTime();

		void reset();

		void refresh();
	}

	public interface MessageStoreFactory
	{
		MessageStore create(SessionID sid);

		void destroy(MessageStore msgStore);
	}
}
