/*
 * Forwards each store operation to the wrapped MessageStore, catches IOException and reports it
 * through the threw flag instead of letting it propagate. Every method clears threw before
 * calling, so a true value refers only to the latest call. On failure, the value-returning methods
 * give fallbacks: false from set, 0 from the sequence getters and a fresh UtcTimeStamp from
 * getCreationTime. Exceptions other than IOException pass through unchanged.
 */
using System.Collections.Generic;
using System.IO;

namespace QuickFix
{
	internal class MessageStoreExceptionWrapper
	{
		private MessageStore m_pStore;

		public MessageStoreExceptionWrapper(MessageStore pStore)
		{
			m_pStore = pStore;
		}

		private bool set(int num, string msg, ref bool threw, IOException ex)
		{
			threw = false;
			try
			{
				return m_pStore.set(num, msg);
			}
			catch (IOException e)
			{
				threw = true;
				ex = e;
				return false;
			}
		}

		/// <summary>
		/// If the store throws partway, msgs keeps whatever it held at that moment, since nothing
		/// here clears it.
		/// </summary>
		private void get(int begin, int end, List<string> msgs, ref bool threw, IOException ex)
		{
			threw = false;
			try
			{
				m_pStore.get(begin, end, msgs);
			}
			catch (IOException e)
			{
				threw = true;
				ex = e;
			}
		}

		private int getNextSenderMsgSeqNum(ref bool threw, IOException ex)
		{
			threw = false;
			try
			{
				return m_pStore.getNextSenderMsgSeqNum();
			}
			catch (IOException e)
			{
				threw = true;
				ex = e;
				// A zero result means failure only when threw is true, so read the flag rather
				// than the value.
				return 0;
			}
		}

		private int getNextTargetMsgSeqNum(ref bool threw, IOException ex)
		{
			threw = false;
			try
			{
				return m_pStore.getNextTargetMsgSeqNum();
			}
			catch (IOException e)
			{
				threw = true;
				ex = e;
				return 0;
			}
		}

		private void setNextSenderMsgSeqNum(int num, ref bool threw, IOException ex)
		{
			threw = false;
			try
			{
				m_pStore.setNextSenderMsgSeqNum(num);
			}
			catch (IOException e)
			{
				threw = true;
				ex = e;
			}
		}

		private void setNextTargetMsgSeqNum(int num, ref bool threw, IOException ex)
		{
			threw = false;
			try
			{
				m_pStore.setNextTargetMsgSeqNum(num);
			}
			catch (IOException e)
			{
				threw = true;
				ex = e;
			}
		}

		private void incrNextSenderMsgSeqNum(ref bool threw, IOException ex)
		{
			threw = false;
			try
			{
				m_pStore.incrNextSenderMsgSeqNum();
			}
			catch (IOException e)
			{
				threw = true;
				ex = e;
			}
		}

		private void incrNextTargetMsgSeqNum(ref bool threw, IOException ex)
		{
			threw = false;
			try
			{
				m_pStore.incrNextTargetMsgSeqNum();
			}
			catch (IOException e)
			{
				threw = true;
				ex = e;
			}
		}

		private UtcTimeStamp getCreationTime(ref bool threw, IOException ex)
		{
			threw = false;
			try
			{
				return m_pStore.getCreationTime();
			}
			catch (IOException e)
			{
				threw = true;
				ex = e;
				// The fallback is a newly made timestamp, not the store's creation time.
				return new UtcTimeStamp();
			}
		}

		private void reset(ref bool threw, IOException ex)
		{
			threw = false;
			try
			{
				m_pStore.reset();
			}
			catch (IOException e)
			{
				threw = true;
				ex = e;
			}
		}


		private void refresh(ref bool threw, IOException ex)
		{
			threw = false;
			try
			{
				m_pStore.refresh();
			}
			catch (IOException e)
			{
				threw = true;
				ex = e;
			}
		}

	}
}
