/*
 * Writes log text to two append-mode files in one directory, one for messages and one for
 * timestamped events. Every write is flushed, so the text is in the file when the call returns.
 * The global log uses the prefix GLOBAL, and a session log builds its prefix from the session's
 * identifiers. With createGlobal false, or with the single-argument constructor, no files are
 * opened and nothing is written.
 */
using System.Linq;
using System.Text;
using System.IO;

namespace QuickFix
{
    /// <summary>
    /// A log that can write to text files
    /// </summary>
    class FileLog : Log
    {
        public FileLog(string path)
        {
        }

        public FileLog(string path, bool createGlobal)
        {
            if (createGlobal)
                init(ref path, "GLOBAL");
        }

        public FileLog(string path, SessionID s)
        {
            string beginString = s.getBeginString().getString();
            string senderCompID = s.getSenderCompID().getString();
            string targetCompID = s.getTargetCompID().getString();
            string qualifier = s.getSessionQualifier();

            // Example: begin string B, sender S, target T and qualifier Q give the prefix B-S-T-Q;
            // an empty qualifier gives B-S-T.
            string prefix = beginString + "-" + senderCompID + "-" + targetCompID;
            if (qualifier.Length > 0)
                prefix += "-" + qualifier;

            init(ref path, prefix);
        }

        #region Log Members
        /// <summary>
        /// Initializes the log files
        /// </summary>
        /// <param name="path">Important semantics: Changed the passed in value</param>
        /// <param name="prefix"></param>
        private void init(ref string path, string prefix)
        {
            // The directory is created before an empty path is replaced by the current directory.
            Utility.file_mkdir(path);

            if (path.Length == 0)
                path = ".";

            // With the prefix GLOBAL, the files become GLOBAL.messages.log and GLOBAL.event.log
            // inside path.
            string file = Utility.file_appendpath(path, prefix + ".");
            m_messagesFileName = file + "messages.log";
            m_eventFileName = file + "event.log";

            // FileMode.Append keeps earlier content and opens the stream for writing only.
            m_messages = new FileStream(m_messagesFileName, FileMode.Append);
            if (m_messages == null)
                throw new ConfigError("Could not open messages file: " + m_messagesFileName);
            try
            {
                m_event = new FileStream(m_eventFileName, FileMode.Append);
            }
            catch
            {
                m_messages.Close();
                m_messages = null;
                throw;
            }
            if (m_event == null)
                throw new ConfigError("Could not open messages file: " + m_eventFileName);
        }

        /// <summary>
        /// Clears the log rendering it unusable
        /// </summary>
        public void clear()
        {
            // The null checks let clear run on a log whose files were never opened.
            if (null != m_messages)
                m_messages.Close();
            if (null != m_event)
                m_event.Close();
        }

        /// <summary>
        /// Log an incoming message
        /// </summary>
        /// <param name="value"></param>
        public void onIncoming(string value)
        {
            AddText(m_messages, value + "\r\n");
        }

        /// <summary>
        /// Log an outgoing message
        /// </summary>
        /// <param name="value"></param>
        public void onOutgoing(string value)
        {
            // Outgoing messages go to the same file as incoming ones, with no marker for their
            // direction.
            AddText(m_messages, value + "\r\n");
        }

        /// <summary>
        /// Log an event
        /// </summary>
        /// <param name="value"></param>
        public void onEvent(string value)
        {
            UtcTimeStamp now = new UtcTimeStamp();
            // Events get a UTC timestamp prefix; messages are written exactly as given.
            string text = UtcTimeStampConvertor.convert(now, false) + " : " + value + "\r\n";
            AddText(m_event, text);
        }
        #endregion

        private void AddText(FileStream fs, string value)
        {
            // A log whose files were never opened writes nothing.
            if (fs == null)
                return;
            // GetBytes does not emit a byte order mark, so each write adds only the encoded text.
            UTF8Encoding encoding = new UTF8Encoding(true);
            byte[] sendBytes = encoding.GetBytes(value);
            fs.Write(sendBytes, 0, sendBytes.Length);
            fs.Flush();
        }

        public void close()
        {
            if (null != m_messages)
                m_messages.Close();
            if (null != m_event)
                m_event.Close();
        }

        private FileStream m_messages;
        private FileStream m_event;
        private string m_messagesFileName;
        private string m_eventFileName;
    }
}
