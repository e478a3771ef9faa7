/*
 * Names a session by begin string, sender and target, plus an optional qualifier that tells apart
 * sessions that share those three; two IDs are equal when all four are.
 */
namespace QuickFix
{
    public class SessionID
    {
        private BeginString m_beginString;
        private SenderCompID m_senderCompID;
        private TargetCompID m_targetCompID;
        private string m_sessionQualifier;
        private string m_frozenString;

        public SessionID(string beginString, string senderCompID, string targetCompID, string sessionQualifier)
            : this(new BeginString(beginString), new SenderCompID(senderCompID), new TargetCompID(targetCompID), sessionQualifier)
        {
        }

        public SessionID(BeginString beginString, SenderCompID senderCompID, TargetCompID targetCompID, string sessionQualifier)
        {
            m_beginString = beginString;
            m_senderCompID = senderCompID;
            m_targetCompID = targetCompID;
            m_sessionQualifier = sessionQualifier ?? "";
            // FIX.4.4:SENDER->TARGET, with :QUALIFIER appended when there is one.
            m_frozenString = beginString.getValue() + ":" + senderCompID.getValue() + "->" + targetCompID.getValue()
                + (m_sessionQualifier.Length > 0 ? ":" + m_sessionQualifier : "");
        }

        public BeginString getBeginString() { return m_beginString; }
        public SenderCompID getSenderCompID() { return m_senderCompID; }
        public TargetCompID getTargetCompID() { return m_targetCompID; }
        public string getSessionQualifier() { return m_sessionQualifier; }

        public string toString()
        {
            return m_frozenString;
        }

        public override bool Equals(object obj)
        {
            SessionID other = obj as SessionID;
            return other != null && other.m_frozenString == m_frozenString;
        }

        public override int GetHashCode()
        {
            return m_frozenString.GetHashCode();
        }
    }
}
