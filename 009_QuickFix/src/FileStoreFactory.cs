/*
 * Creates a FileStore for each session. The store goes in the directory given to the constructor
 * or, when none was given, in the session's FILE_STORE_PATH setting.
 */
using System.Collections.Generic;
using System.Linq;

namespace QuickFix
{
    /// <summary>
    /// Creates MessageStore derived from FileStore
    /// </summary>
    public class FileStoreFactory : MessageStoreFactory
    {
        /// <summary>
        /// Create a file store factory
        /// </summary>
        public FileStoreFactory(SessionSettings settings)
        {
            m_settings = settings;
        }

        /// <summary>
        /// Create a file store factory
        /// </summary>
        public FileStoreFactory(string path)
        {
            m_path = path;
        }

        #region MessageStoreFactory Members
        /// <summary>
        /// Create a message store
        /// </summary>
        /// <returns></returns>
        public MessageStore create(SessionID s)
        {
            // A non-empty fixed path takes precedence and the settings are not consulted. If the
            // fixed path is empty, the settings branch runs, and only the other constructor sets
            // m_settings.
            if (m_path != null && m_path.Length > 0)
                return new FileStore(m_path, s);

            string path;
            Dictionary settings = m_settings.get(s);
            path = settings.getString(SessionSettings.FILE_STORE_PATH);
            return new FileStore(path, s);
        }

        /// <summary>
        /// Release the mem held by msg
        /// </summary>
        /// <param name="msg"></param>
        public void destroy(MessageStore msg)
        {
            // No need to destroy anything; garbage collection will handle it.
        }

        #endregion

        SessionSettings m_settings;
        string m_path;
    }
}
