/*
 * Tag numbers of the header, trailer and session-level fields that the engine itself reads and
 * writes, and the begin string values it compares against.
 */
namespace QuickFix
{
    /// <summary>
    /// Tag numbers fixed by the FIX standard; changing one makes the engine read or write a
    /// different field on the wire.
    /// </summary>
    public class Tags
    {
        public const int BeginSeqNo = 7;
        /// <summary>
        /// Per FIX, BeginString, BodyLength and MsgType open every message in that order, and
        /// CheckSum closes it.
        /// </summary>
        public const int BeginString = 8;
        public const int BodyLength = 9;
        public const int CheckSum = 10;
        /// <summary>
        /// In a resend request, BeginSeqNo and EndSeqNo bound the range of messages to send again.
        /// </summary>
        public const int EndSeqNo = 16;
        public const int MsgSeqNum = 34;
        public const int MsgType = 35;
        /// <summary>
        /// When GapFillFlag is set, a sequence reset moves the next expected number to NewSeqNo.
        /// </summary>
        public const int NewSeqNo = 36;
        public const int PossDupFlag = 43;
        public const int RefSeqNum = 45;
        public const int SenderCompID = 49;
        public const int SenderSubID = 50;
        public const int SendingTime = 52;
        public const int TargetCompID = 56;
        public const int TargetSubID = 57;
        public const int Text = 58;
        public const int Signature = 89;
        public const int SecureDataLen = 90;
        public const int SignatureLength = 93;
        public const int PossResend = 97;
        public const int EncryptMethod = 98;
        public const int HeartBtInt = 108;
        public const int TestReqID = 112;
        public const int OnBehalfOfCompID = 115;
        public const int OnBehalfOfSubID = 116;
        public const int OrigSendingTime = 122;
        public const int GapFillFlag = 123;
        public const int DeliverToCompID = 128;
        public const int DeliverToSubID = 129;
        public const int ResetSeqNumFlag = 141;
        public const int SenderLocationID = 142;
        public const int TargetLocationID = 143;
        public const int OnBehalfOfLocationID = 144;
        public const int DeliverToLocationID = 145;
        /// <summary>
        /// A length field such as XmlDataLen must come right before its data field, because the
        /// data may hold the field delimiter; SecureDataLen and SignatureLength pair the same way.
        /// </summary>
        public const int XmlDataLen = 212;
        public const int XmlData = 213;
        public const int MessageEncoding = 347;
        public const int OnBehalfOfSendingTime = 370;
        public const int RefTagID = 371;
        public const int RefMsgType = 372;
        public const int SessionRejectReason = 373;
        public const int LastMsgSeqNumProcessed = 369;
    }

    public class Values
    {
        /// <summary>
        /// The begin string is compared as exact text, dots included.
        /// </summary>
        public const string BeginString_FIX41 = "FIX.4.1";
    }
}
