/*
 * The program's three logs: the application log (diagnostics), the activity log (orders and
 * fills) and the audit log (money-manager actions). InitializeApp sets the file paths, calls Init
 * and Startlogging; nothing is written before Startlogging or after StopLogging. Each line of a
 * message becomes one record: date, then a type, then the line, separated by FieldDelimmiter and
 * ended by LineDelimmiter. In the activity log the type is the source of the entry (application,
 * web service, server or user, named in Init). Every record written raises the log's Added...
 * event with the text written, and FrmLogViewer reads older text back in chunks through the
 * Get...Data methods. AddEncryptedLine writes its message encrypted with AesKey and AesVector.
 */
using System;
using System.Globalization;
using System.IO;
using System.Threading;

namespace Foundation
{
    public static class logger
    {
        public enum MessageType
        {
            ALERT,
            AppErr_Exception,
            Application,
            CATCH_EXCEPTION,
            CONSOLE,
            Connection,
            ConnectionInfo,
            DATASERVICE_REQUEST_TRADE_SUMMARY,
            Debug,
            DebugError,
            E9999IllegalOperation,
            ERR,
            Exception,
            E_Error,
            ErrManualReview,
            Error,
            ErrorMessage,
            Error_,
            Errors,
            Exce01,
            Excep_connectionerror,
            Exceptions,
            FirmError,
            FixConnection,
            FixMessage,
            ForceConsole,
            FromServer,
            GeneralMessage,
            GuiError,
            INIT_ERROR,
            Info,
            Information,
            Log,
            LogError,
            LogException,
            LogInfoToServer,
            LoginMessages,
            Margin,
            MarketDataReject,
            Message_Error,
            MsgError,
            NORMAL,
            NOTIFICATIONS,
            OpenOrderStatus,
            ProgramError,
            QuickFix,
            REPORTS_REQUEST,
            Reporting,
            RequestHandling,
            SoftError,
            Success_oneclick,
            Trade,
            Trades_Submitted,
            Type_Error,
            Unknown,
            ViewableByAll,
            Warning,
            eLoggerMessageType_ApplicationMessage,
            eLoggerMessageType_Error,
            fail
        }

        public enum LogFileType
        {
            Application,
            Activity,
            Audit
        }

        public const string FieldDelimmiter = "|";
        public const string LineDelimmiter = "\r\n";

        /// <summary>
        /// Placeholder key and vector for the encrypted log lines and the stack file.
        /// </summary>
        public static readonly byte[] AesKey = { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };
        public static readonly byte[] AesVector = { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };

        public static string applicationLogFile;
        public static string activityLogFile;
        public static string auditLogFile;
        public static string logDirectory;

        public static event Action<string> AddedApplicationLogData;
        public static event Action<string> AddedActivityLogData;
        public static event Action<string> AddedAuditLogData;

        public static StreamReader ApplicationStreamReader { get; private set; }
        public static StreamReader ActivityStreamReader { get; private set; }
        public static StreamReader AuditStreamReader { get; private set; }

        private static readonly object Sync = new object();
        private static readonly AESEncrypter Encrypter = new AESEncrypter(AesKey, AesVector);
        private static bool logging;
        private static string applicationSource;
        private static string serverSource;
        private static string userSource;

        /// <summary>
        /// Takes the localized names of the sources shown in the activity log; no activity entry
        /// comes from the web service.
        /// </summary>
        public static void Init(string application, string webservice, string server, string user)
        {
            applicationSource = application;
            serverSource = server;
            userSource = user;
        }

        public static void Startlogging()
        {
            lock (Sync)
            {
                ApplicationStreamReader = OpenReader(applicationLogFile);
                ActivityStreamReader = OpenReader(activityLogFile);
                AuditStreamReader = OpenReader(auditLogFile);
                logging = true;
            }
        }

        public static void StopLogging()
        {
            lock (Sync)
            {
                logging = false;
                foreach (var reader in new[] { ApplicationStreamReader, ActivityStreamReader, AuditStreamReader })
                {
                    if (reader != null) reader.Dispose();
                }
                ApplicationStreamReader = ActivityStreamReader = AuditStreamReader = null;
            }
        }

        public static void AddLine(MessageType type, string message)
        {
            if (type == MessageType.ForceConsole || type == MessageType.CONSOLE)
            {
                Console.WriteLine(message);
            }
            Write(applicationLogFile, type.ToString(), message, AddedApplicationLogData);
        }

        public static void AddEncryptedLine(MessageType type, string message)
        {
            Write(applicationLogFile, type.ToString(), Encrypter.Encrypt(message), AddedApplicationLogData);
        }

        public static void AddLineToActivity(MessageType type, string message)
        {
            Write(activityLogFile, SourceOf(type), message, AddedActivityLogData);
        }

        public static void AddLineToAudit(MessageType type, string message)
        {
            Write(auditLogFile, type.ToString(), message, AddedAuditLogData);
        }

        public static void ClearLog(LogFileType type)
        {
            lock (Sync)
            {
                File.WriteAllText(type == LogFileType.Application ? applicationLogFile : type == LogFileType.Activity ? activityLogFile : auditLogFile, string.Empty);
            }
        }

        public static string GetApplicationData(int offset, int maxChars, SeekOrigin origin)
        {
            return GetData(ApplicationStreamReader, offset, maxChars, origin);
        }

        public static string GetActivityData(int offset, int maxChars, SeekOrigin origin)
        {
            return GetData(ActivityStreamReader, offset, maxChars, origin);
        }

        public static string GetAuditData(int offset, int maxChars, SeekOrigin origin)
        {
            return GetData(AuditStreamReader, offset, maxChars, origin);
        }

        /// <summary>
        /// True when the log holds more characters than the viewer has shown.
        /// </summary>
        public static bool IsMoreData(int numCharsShown, StreamReader reader)
        {
            var text = ReadAll(reader);
            return text != null && text.Length > numCharsShown;
        }

        public static void UnHandledException(object sender, UnhandledExceptionEventArgs e)
        {
            AddLine(MessageType.Exception, "Unhandled exception: " + e.ExceptionObject);
        }

        public static void UnHandledThreadException(object sender, ThreadExceptionEventArgs e)
        {
            AddLine(MessageType.Exception, "Unhandled thread exception: " + e.Exception);
        }

        private static string SourceOf(MessageType type)
        {
            switch (type)
            {
                case MessageType.Trades_Submitted:
                case MessageType.Success_oneclick:
                    return userSource;
                case MessageType.FromServer:
                case MessageType.OpenOrderStatus:
                case MessageType.Information:
                case MessageType.Margin:
                    return serverSource;
                default:
                    return applicationSource;
            }
        }

        private static void Write(string path, string type, string message, Action<string> added)
        {
            var date = DateTime.Now.ToString(CultureInfo.InvariantCulture);
            foreach (var line in (message ?? string.Empty).Split(new[] { LineDelimmiter }, StringSplitOptions.RemoveEmptyEntries))
            {
                var record = date + FieldDelimmiter + type + FieldDelimmiter + line + LineDelimmiter;
                lock (Sync)
                {
                    if (!logging) return;
                    File.AppendAllText(path, record);
                }
                if (added != null) added(record);
            }
        }

        private static StreamReader OpenReader(string path)
        {
            if (!File.Exists(path))
            {
                File.WriteAllText(path, string.Empty);
            }
            return new StreamReader(new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite | FileShare.Delete));
        }

        private static string ReadAll(StreamReader reader)
        {
            if (reader == null) return null;
            lock (Sync)
            {
                reader.BaseStream.Seek(0, SeekOrigin.Begin);
                reader.DiscardBufferedData();
                return reader.ReadToEnd();
            }
        }

        /// <summary>
        /// At most maxChars characters: with SeekOrigin.End the chunk ends offset characters
        /// before the end of the log, otherwise it starts offset characters after its start.
        /// Nothing is left to read gives null.
        /// </summary>
        private static string GetData(StreamReader reader, int offset, int maxChars, SeekOrigin origin)
        {
            var text = ReadAll(reader);
            if (text == null) return null;
            var end = origin == SeekOrigin.End ? text.Length - offset : Math.Min(text.Length, offset + maxChars);
            var start = origin == SeekOrigin.End ? Math.Max(0, end - maxChars) : offset;
            return end > start ? text.Substring(start, end - start) : null;
        }
    }
}
