/*
 * Builds SpecialMemoryLog instances whose flags come either from session settings or from fixed
 * values, and hooks each event-enabled log to a handler that writes event text to the console.
 * Each create call overwrites m_splMemLog, so that field refers only to the most recent log.
 */
using System;
using System.Collections.Generic;

namespace QuickFix
{
	/// <summary>
	/// Specail Memery LogFactory
	/// </summary>
	public class SpecialMemoryLogFactory : LogFactory
	{
		bool m_incoming;
		bool m_outgoing;
		bool m_event;
		bool m_useSettings;
		SessionSettings m_settings;
		SpecialMemoryLog m_splMemLog;

		public SpecialMemoryLogFactory(SessionSettings settings)
			: base()
		{
			m_useSettings = true;
			m_settings = settings;
		}

		public SpecialMemoryLogFactory(bool incoming, bool outgoing, bool bEvent)
			: base()
		{
			m_incoming = incoming;
			m_outgoing = outgoing;
			m_event = bEvent;
			m_useSettings = false;
		}

		#region LogFactory Members
		public Log create(bool createGlobal)
		{
			bool incoming = false, outgoing = false, bEvent = false;

			// createGlobal is ignored. In settings mode the default section is read; otherwise an
			// empty Dictionary is passed and init uses the stored flags.
			init(m_useSettings ? m_settings.get() : new Dictionary(), ref incoming, ref outgoing, ref bEvent);

			m_splMemLog = new SpecialMemoryLog(incoming, outgoing, bEvent);

			// Only event-enabled logs get the console handler, so incoming and outgoing text is
			// stored but never printed.
			if (bEvent)
				m_splMemLog.specialOnEvent += new SpecialMemoryLog.specialonEventDel(SpecialEventLog);

			return m_splMemLog;
		}

		public Log create(SessionID sid)
		{
			Dictionary settings = new Dictionary();
			// A session without its own section falls back to an empty Dictionary, so in settings
			// mode all three flags end up true.
			if (m_useSettings && m_settings.has(sid))
				settings = m_settings.get(sid);

			bool incoming = false, outgoing = false, bEvent = false;
			init(settings, ref incoming, ref outgoing, ref bEvent);

			m_splMemLog = new SpecialMemoryLog(sid, incoming, outgoing, bEvent);

			if (bEvent)
				m_splMemLog.specialOnEvent += new SpecialMemoryLog.specialonEventDel(SpecialEventLog);

			return m_splMemLog;
		}

		public void destroy(Log log)
		{
		}
		#endregion

		private void init(Dictionary settings, ref bool incoming, ref bool outgoing, ref bool bEvent)
		{
			// In settings mode every flag starts true and only an explicit setting turns it off.
			// For example, a section holding only a false SCREEN_LOG_SHOW_EVENTS leaves incoming
			// and outgoing on and turns events off.
			if (m_useSettings)
			{
				incoming = true;
				outgoing = true;
				bEvent = true;
				if (settings.has(SessionSettings.SCREEN_LOG_SHOW_INCOMING))
				{
					incoming = settings.getBool(SessionSettings.SCREEN_LOG_SHOW_INCOMING);
				}
				if (settings.has(SessionSettings.SCREEN_LOG_SHOW_OUTGOING))
				{
					outgoing = settings.getBool(SessionSettings.SCREEN_LOG_SHOW_OUTGOING);
				}
				if (settings.has(SessionSettings.SCREEN_LOG_SHOW_EVENTS))
				{
					bEvent = settings.getBool(SessionSettings.SCREEN_LOG_SHOW_EVENTS);
				}
			}
			else
			{
				incoming = m_incoming;
				outgoing = m_outgoing;
				bEvent = m_event;
			}
		}

		/// <summary>
		/// Delegate for Special Log 
		/// </summary>
		/// <param name="value">Parameter for Special log Function</param>
        public void SpecialEventLog(string value)
        {
            Console.WriteLine(value);
        }
	}
}
