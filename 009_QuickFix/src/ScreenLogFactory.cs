/*
 * Builds ScreenLog instances with incoming, outgoing and event switches. The switches come either
 * from the three booleans given to the constructor or from the SCREEN_LOG_SHOW settings, where
 * each missing key defaults to on. The global log reads the default settings section, and a
 * session log reads that session's section.
 */
using System.Collections.Generic;

namespace QuickFix
{
    public class ScreenLogFactory : LogFactory
    {
        public ScreenLogFactory(SessionSettings settings)
        {
            m_useSettings = true;
            m_settings = settings;
        }

        public ScreenLogFactory(bool incoming, bool outgoing, bool bEvent)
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
            // When settings are not used, null is passed; init never touches the dictionary in
            // that case.
            init(m_useSettings ? m_settings.get() : null, ref incoming, ref outgoing, ref bEvent);
            return new ScreenLog(incoming, outgoing, bEvent);
        }

        /// <summary>
        /// Create per-session log
        /// </summary>
        /// <param name="sid"></param>
        /// <returns></returns>
        public Log create(SessionID sid)
        {
            // A session unknown to the settings gets an empty dictionary, so all three switches
            // take their default of true.
            Dictionary settings = new Dictionary();
            if (m_useSettings && m_settings.has(sid))
                settings = m_settings.get(sid);
            bool incoming = false;
            bool outgoing = false;
            bool bEvent = false;
            init(settings, ref incoming, ref outgoing, ref bEvent);
            return new ScreenLog(sid, incoming, outgoing, bEvent);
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
            // Example: a section that sets only SCREEN_LOG_SHOW_INCOMING to false yields incoming
            // off, while outgoing and events stay on.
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
