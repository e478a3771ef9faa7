/*
 * Builds FileLog instances whose directory comes either from a path given to the constructor or
 * from FILE_LOG_PATH in the session settings. The shared global log is reference-counted, so it is
 * cleared only when its last holder destroys it.
 */
using System.Collections.Generic;

namespace QuickFix
{
    /// <summary>
    /// Creates implementations of Log that log to file.
    /// </summary>
    public class FileLogFactory : LogFactory
    {
        /// <summary>
        /// Create a file log factory
        /// </summary>
        public FileLogFactory(SessionSettings settings)
        {
            m_settings = settings;
        }

        /// <summary>
        /// Create a file log factory
        /// </summary>
        public FileLogFactory(string path)
        {
            m_path = path;
        }

        #region LogFactory Members
        /// <summary>
        /// Create global log
        /// </summary>
        /// <param name="createGlobal"></param>
        /// <returns></returns>
        public Log create(bool createGlobal)
        {
            // The count rises before creation, so the first call builds the log and later calls
            // return the cached one. Example: three calls give counts 1, 2 and 3, with the second
            // and third returning m_globalLog.
            m_globalLogCount++;

            if (m_globalLogCount > 1)
            {
                return m_globalLog;
            }

            try 
            {
                // With a fixed path the log is built from that path and stored in m_globalLog.
                if (m_path != null && m_path.Length > 0)
                    return (m_globalLog = new FileLog(m_path, createGlobal));

                string path;
                Dictionary settings = m_settings.get();
                path = settings.getString(SessionSettings.FILE_LOG_PATH);
                return (m_globalLog = new FileLog(path, createGlobal));
            }
            catch (ConfigError)
            {
                // Undoes the increment so the next call tries to create the log again rather than
                // returning the cached field.
                m_globalLogCount--;
                throw;
            }
        }

        /// <summary>
        /// Create per-session log
        /// </summary>
        /// <param name="s"></param>
        /// <returns></returns>
        public Log create(SessionID s)
        {
            if (m_path != null && m_path.Length > 0)
                return new FileLog(m_path, s);

            string path;
            Dictionary settings = m_settings.get(s);
            path = settings.getString(SessionSettings.FILE_LOG_PATH);
            return new FileLog(path, s);
        }

        /// <summary>
        /// Release the mem held by log
        /// </summary>
        /// <param name="log"></param>
        public void destroy(Log log)
        {
            // Reference comparison: only the exact global instance is counted, and any other log
            // is cleared at once.
            if ((object)log == (object)m_globalLog)
            {
                m_globalLogCount--;
                // Example: after two creates the count is 2; the first destroy leaves 1, and the
                // second reaches 0 and closes the files.
                if (m_globalLogCount == 0)
                {
                    log.clear();
                    m_globalLogCount = 0;
                }
            }
            else
            {
                log.clear();
            }
        }

        #endregion

        SessionSettings m_settings;
        Log m_globalLog;
        int m_globalLogCount;
        string m_path;
    }
}
