/*
 * Builds DummyScreenLog instances and works out the incoming, outgoing and event switches exactly
 * as ScreenLogFactory does. The switches come from the constructor booleans or from the
 * SCREEN_LOG_SHOW settings, with missing keys defaulting to on. They are passed to each log,
 * though DummyScreenLog writes nothing whatever their values.
 */
using System.Collections.Generic;

namespace QuickFix
{
    public class DummyScreenLogFactory : LogFactory
    {
        public DummyScreenLogFactory(SessionSettings settings)
        {
            m_useSettings = true;
            m_settings = settings;
        }

        public DummyScreenLogFactory(bool incoming, bool outgoing, bool bEvent)
        {
            m_incoming = incoming;
            m_outgoing = outgoing;
            m_event = bEvent;
            m_useSettings = false;
        }

        #region LogFactory Members

        /// <summary>
        /// Create global log
        /// </summary>
        /// <param name="createGlobal"></param>
        /// <returns></returns>
        public Log create(bool createGlobal)
        {
            bool incoming = false;
            bool outgoing = false;
            bool bEvent = false;
            // null is passed when settings are not used; init ignores it in that case.
            init(m_useSettings ? m_settings.get() : null, ref incoming, ref outgoing, ref bEvent);
            return new DummyScreenLog(incoming, outgoing, bEvent);
        }

        /// <summary>
        /// Create per-session log
        /// </summary>
        /// <param name="sid"></param>
        /// <returns></returns>
        public Log create(SessionID sid)
        {
            Dictionary settings = new Dictionary();
            // A session unknown to the settings gets an empty dictionary, so all switches default
            // to true.
            if (m_useSettings && m_settings.has(sid))
                settings = m_settings.get(sid);
            bool incoming = false;
            bool outgoing = false;
            bool bEvent = false;
            init(settings, ref incoming, ref outgoing, ref bEvent);
            return new DummyScreenLog(sid, incoming, outgoing, bEvent);
        }

        /// <summary>
        /// Release the mem held by log
        /// </summary>
        /// <param name="log"></param>
        public void destroy(Log log)
        {
            // No need to perform any explicit destruction; garbage collection will handle it.
        }
        #endregion

        private void init(Dictionary settings, ref bool incoming, ref bool outgoing, ref bool bEvent)
        {
            // Example: settings that turn off only SCREEN_LOG_SHOW_EVENTS yield incoming and
            // outgoing on and events off.
            if (m_useSettings)
            {
                // Defaults
                incoming = true;
                outgoing = true;
                bEvent = true;

                if (settings.has(SessionSettings.SCREEN_LOG_SHOW_INCOMING))
                    incoming = settings.getBool(SessionSettings.SCREEN_LOG_SHOW_INCOMING);
                if (settings.has(SessionSettings.SCREEN_LOG_SHOW_OUTGOING))
                    outgoing = settings.getBool(SessionSettings.SCREEN_LOG_SHOW_OUTGOING);
                if (settings.has(SessionSettings.SCREEN_LOG_SHOW_EVENTS))
                    bEvent = settings.getBool(SessionSettings.SCREEN_LOG_SHOW_EVENTS);
            }
            else
            {
                incoming = m_incoming;
                outgoing = m_outgoing;
                bEvent = m_event;
            }
        }

        // bool members
        bool m_incoming;
        bool m_outgoing;
        bool m_event;

        bool m_useSettings;

        SessionSettings m_settings;
    }
}
