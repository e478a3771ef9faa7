/*
 * The named fields that the engine and its callers use, each with its tag as FIELD, a constructor
 * for its value and the value names the callers compare against. Written from the field list of
 * FIX44.xml, plus the venue's own tags and the party details tags of later FIX versions.
 */
using System;

namespace QuickFix
{
    /// <summary>
    /// Every class here follows one pattern. FIELD holds the tag, the no-argument constructor
    /// leaves the value text empty, and the valued constructor converts through the base type. So
    /// new Account("X").toStringField() gives "1=X" followed by SOH. As a StringField, the account
    /// text is stored and written exactly as given, with no trimming or case change.
    /// </summary>
    public class Account : StringField
    {
        /// <summary>
        /// FIELD is a C# const, so its number is copied into every caller that reads Account.FIELD
        /// when that caller compiles. Changing a tag means rebuilding those callers as well, or
        /// they keep the old number.
        /// </summary>
        public const int FIELD = 1;
        /// <summary>
        /// With the empty text from this constructor, getValue returns "" rather than throwing,
        /// unlike the char and boolean fields further down.
        /// </summary>
        public Account() : base(FIELD) { }
        /// <summary>
        /// A null passed here is stored as null, and getValue returns it. toStringField still
        /// works, because string concatenation treats null as empty and gives "1=" followed by SOH.
        /// </summary>
        public Account(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// true goes out as "Y" and false as "N". getValue compares the text exactly, so a received "y"
    /// or an empty value throws FieldConvertError instead of reading as a bool.
    /// </summary>
    public class AggregatedBook : BooleanField
    {
        public const int FIELD = 266;
        /// <summary>
        /// The text stays empty until setValue or the bool constructor runs, and getValue on that
        /// empty text throws FieldConvertError.
        /// </summary>
        public AggregatedBook() : base(FIELD) { }
        public AggregatedBook(bool value) : base(FIELD, value) { }
    }
    public class AllocAccount : StringField
    {
        public const int FIELD = 79;
        public AllocAccount() : base(FIELD) { }
        public AllocAccount(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Quantities in these classes are doubles written without an exponent and with at most fifteen
    /// decimals, so 2500.5 goes out as "2500.5" and 1E6 as "1000000".
    /// </summary>
    public class AllocQty : DoubleField
    {
        public const int FIELD = 80;
        public AllocQty() : base(FIELD) { }
        public AllocQty(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Because the format keeps at most fifteen decimals, a computed 0.1 + 0.2, held as
    /// 0.30000000000000004, is written as "0.3". Reading parses with the invariant culture and
    /// without thousands separators, so a received "1,5" throws FieldConvertError instead of
    /// becoming 1.5.
    /// </summary>
    public class AvgPx : DoubleField
    {
        public const int FIELD = 6;
        public AvgPx() : base(FIELD) { }
        public AvgPx(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// BeginString, BodyLength and CheckSum carry tags 8, 9 and 10. In the FIX standard, tags 8 and
    /// 9 begin every message and tag 10 ends it.
    /// </summary>
    public class BeginString : StringField
    {
        public const int FIELD = 8;
        public BeginString() : base(FIELD) { }
        public BeginString(string value) : base(FIELD, value) { }
    }
    public class BenchmarkPrice : DoubleField
    {
        public const int FIELD = 662;
        public BenchmarkPrice() : base(FIELD) { }
        public BenchmarkPrice(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// An IntField, so its text comes from IntConvertor in both directions. In FIX it counts the
    /// bytes after this field up to the checksum field, and this class only holds the number it is
    /// given.
    /// </summary>
    public class BodyLength : IntField
    {
        public const int FIELD = 9;
        public BodyLength() : base(FIELD) { }
        public BodyLength(int value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Reject reasons are plain ints with no named values here, so callers compare getValue() with
    /// the bare numbers.
    /// </summary>
    public class BusinessRejectReason : IntField
    {
        public const int FIELD = 380;
        public BusinessRejectReason() : base(FIELD) { }
        public BusinessRejectReason(int value) : base(FIELD, value) { }
    }
    /// <summary>
    /// The int constructor goes through CheckSumField and pads to three digits, so new
    /// CheckSum(7).toStringField() gives "10=007" followed by SOH. The "000" format sets only a
    /// minimum width, so 1234 would stay "1234". The value is never reduced to fit.
    /// </summary>
    public class CheckSum : CheckSumField
    {
        public const int FIELD = 10;
        public CheckSum() : base(FIELD) { }
        /// <summary>
        /// Only this constructor applies the three-digit padding. setValue is inherited from
        /// IntField and writes IntConvertor's text instead.
        /// </summary>
        public CheckSum(int value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Order IDs are StringFields, so any text, including leading zeros such as "007", is kept
    /// character for character.
    /// </summary>
    public class ClOrdID : StringField
    {
        public const int FIELD = 11;
        public ClOrdID() : base(FIELD) { }
        public ClOrdID(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// This field, TradeDate and ExpireDate are StringFields. No date conversion or format check
    /// happens, so the caller must supply the text already in its wire form.
    /// </summary>
    public class ClearingBusinessDate : StringField
    {
        public const int FIELD = 715;
        public ClearingBusinessDate() : base(FIELD) { }
        public ClearingBusinessDate(string value) : base(FIELD, value) { }
    }
    public class ClientID : StringField
    {
        public const int FIELD = 109;
        public ClientID() : base(FIELD) { }
        public ClientID(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// The collateral IDs around here are StringFields. The reason, response type and status are
    /// IntFields with no named values, so their codes are set and compared as bare numbers.
    /// </summary>
    public class CollAsgnReason : IntField
    {
        public const int FIELD = 895;
        public CollAsgnReason() : base(FIELD) { }
        public CollAsgnReason(int value) : base(FIELD, value) { }
    }
    public class CollAsgnRespType : IntField
    {
        public const int FIELD = 905;
        public CollAsgnRespType() : base(FIELD) { }
        public CollAsgnRespType(int value) : base(FIELD, value) { }
    }
    public class CollInquiryID : StringField
    {
        public const int FIELD = 909;
        public CollInquiryID() : base(FIELD) { }
        public CollInquiryID(string value) : base(FIELD, value) { }
    }
    public class CollReqID : StringField
    {
        public const int FIELD = 894;
        public CollReqID() : base(FIELD) { }
        public CollReqID(string value) : base(FIELD, value) { }
    }
    public class CollRespID : StringField
    {
        public const int FIELD = 904;
        public CollRespID() : base(FIELD) { }
        public CollRespID(string value) : base(FIELD, value) { }
    }
    public class CollRptID : StringField
    {
        public const int FIELD = 908;
        public CollRptID() : base(FIELD) { }
        public CollRptID(string value) : base(FIELD, value) { }
    }
    public class CollStatus : IntField
    {
        public const int FIELD = 910;
        public CollStatus() : base(FIELD) { }
        public CollStatus(int value) : base(FIELD, value) { }
    }
    public class ContraLegRefID : StringField
    {
        public const int FIELD = 655;
        public ContraLegRefID() : base(FIELD) { }
        public ContraLegRefID(string value) : base(FIELD, value) { }
    }
    public class ContraTradeQty : DoubleField
    {
        public const int FIELD = 437;
        public ContraTradeQty() : base(FIELD) { }
        public ContraTradeQty(double value) : base(FIELD, value) { }
    }
    public class ContraTrader : StringField
    {
        public const int FIELD = 337;
        public ContraTrader() : base(FIELD) { }
        public ContraTrader(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// CumQty, LastQty and OrderQty are doubles, so fractional fills read back as fractions.
    /// Equality tests after arithmetic on them are subject to ordinary double rounding.
    /// </summary>
    public class CumQty : DoubleField
    {
        public const int FIELD = 14;
        public CumQty() : base(FIELD) { }
        public CumQty(double value) : base(FIELD, value) { }
    }
    public class Currency : StringField
    {
        public const int FIELD = 15;
        public Currency() : base(FIELD) { }
        public Currency(string value) : base(FIELD, value) { }
    }
    public class CxlRejReason : IntField
    {
        public const int FIELD = 102;
        public CxlRejReason() : base(FIELD) { }
        public CxlRejReason(int value) : base(FIELD, value) { }
    }
    /// <summary>
    /// A CharField: getValue throws FieldConvertError unless the text is exactly one character.
    /// Both the empty value left by the default constructor and a received "10" fail.
    /// </summary>
    public class CxlRejResponseTo : CharField
    {
        public const int FIELD = 434;
        public CxlRejResponseTo() : base(FIELD) { }
        public CxlRejResponseTo(char value) : base(FIELD, value) { }
    }
    public class DeliverToCompID : StringField
    {
        public const int FIELD = 128;
        public DeliverToCompID() : base(FIELD) { }
        public DeliverToCompID(string value) : base(FIELD, value) { }
    }
    public class DeliverToLocationID : StringField
    {
        public const int FIELD = 145;
        public DeliverToLocationID() : base(FIELD) { }
        public DeliverToLocationID(string value) : base(FIELD, value) { }
    }
    public class DeliverToSubID : StringField
    {
        public const int FIELD = 129;
        public DeliverToSubID() : base(FIELD) { }
        public DeliverToSubID(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// An offset may be negative. DoubleField writes the sign and a leading zero, so -0.5 goes out
    /// as "-0.5", and parsing accepts the leading sign on the way back.
    /// </summary>
    public class DiscretionOffsetValue : DoubleField
    {
        public const int FIELD = 389;
        public DiscretionOffsetValue() : base(FIELD) { }
        public DiscretionOffsetValue(double value) : base(FIELD, value) { }
    }
    public class EndCash : DoubleField
    {
        public const int FIELD = 922;
        public EndCash() : base(FIELD) { }
        public EndCash(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Only STATUS is named. Any other transaction type is set and compared as a bare char through
    /// the CharField members.
    /// </summary>
    public class ExecTransType : CharField
    {
        public const int FIELD = 20;
        public const char STATUS = '3';
        public ExecTransType() : base(FIELD) { }
        public ExecTransType(char value) : base(FIELD, value) { }
    }
    /// <summary>
    /// The named values are chars, not strings, so a test is written as getValue() == ExecType.NEW.
    /// Reading requires exactly one character of text.
    /// </summary>
    public class ExecType : CharField
    {
        public const int FIELD = 150;
        public const char NEW = '0';
        public const char ORDER_STATUS = 'I';
        public const char PENDING_NEW = 'A';
        public const char REPLACED = '5';
        public ExecType() : base(FIELD) { }
        public ExecType(char value) : base(FIELD, value) { }
    }
    public class ExpireDate : StringField
    {
        public const int FIELD = 432;
        public ExpireDate() : base(FIELD) { }
        public ExpireDate(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// A UtcTimeStampField. The one-argument DateTime constructor writes milliseconds, and the
    /// two-argument form lets a caller drop them. setValue always writes them.
    /// </summary>
    public class ExpireTime : UtcTimeStampField
    {
        public const int FIELD = 126;
        public ExpireTime() : base(FIELD) { }
        public ExpireTime(DateTime value) : base(FIELD, value) { }
        public ExpireTime(DateTime value, bool showMilliseconds) : base(FIELD, value, showMilliseconds) { }
    }
    public class FinancialStatus : StringField
    {
        public const int FIELD = 291;
        public FinancialStatus() : base(FIELD) { }
        public FinancialStatus(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Only the char '1' is named. Any other handling instruction has to be passed as a bare char.
    /// </summary>
    public class HandlInst : CharField
    {
        public const int FIELD = 21;
        public const char AUTOMATED_EXECUTION_ORDER_PRIVATE_NO_BROKER_INTERVENTION = '1';
        public HandlInst() : base(FIELD) { }
        public HandlInst(char value) : base(FIELD, value) { }
    }
    public class InitialTriggerRate : DoubleField
    {
        public const int FIELD = 7589;
        public InitialTriggerRate() : base(FIELD) { }
        public InitialTriggerRate(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// In FIX, each attribute entry pairs this int type with an InstrAttribValue string, and
    /// NoInstrAttrib carries how many entries there are.
    /// </summary>
    public class InstrAttribType : IntField
    {
        public const int FIELD = 871;
        public InstrAttribType() : base(FIELD) { }
        public InstrAttribType(int value) : base(FIELD, value) { }
    }
    public class InstrAttribValue : StringField
    {
        public const int FIELD = 872;
        public InstrAttribValue() : base(FIELD) { }
        public InstrAttribValue(string value) : base(FIELD, value) { }
    }
    public class LastQty : DoubleField
    {
        public const int FIELD = 32;
        public LastQty() : base(FIELD) { }
        public LastQty(double value) : base(FIELD, value) { }
    }
    public class LastRptRequested : BooleanField
    {
        public const int FIELD = 912;
        public LastRptRequested() : base(FIELD) { }
        public LastRptRequested(bool value) : base(FIELD, value) { }
    }
    public class LinesOfText : IntField
    {
        public const int FIELD = 33;
        public LinesOfText() : base(FIELD) { }
        public LinesOfText(int value) : base(FIELD, value) { }
    }
    public class LongQty : DoubleField
    {
        public const int FIELD = 704;
        public LongQty() : base(FIELD) { }
        public LongQty(double value) : base(FIELD, value) { }
    }
    public class MDEntryID : StringField
    {
        public const int FIELD = 278;
        public MDEntryID() : base(FIELD) { }
        public MDEntryID(string value) : base(FIELD, value) { }
    }
    public class MDEntryOriginator : StringField
    {
        public const int FIELD = 282;
        public MDEntryOriginator() : base(FIELD) { }
        public MDEntryOriginator(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Prices are doubles. 1.23456 goes out as "1.23456", and trailing zeros are dropped, so 1.2300
    /// goes out as "1.23".
    /// </summary>
    public class MDEntryPx : DoubleField
    {
        public const int FIELD = 270;
        public MDEntryPx() : base(FIELD) { }
        public MDEntryPx(double value) : base(FIELD, value) { }
    }
    public class MDEntrySize : DoubleField
    {
        public const int FIELD = 271;
        public MDEntrySize() : base(FIELD) { }
        public MDEntrySize(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// BID and OFFER are the chars '0' and '1'. In FIX, one MDEntryType goes in each entry of a
    /// market data group, whose size NoMDEntries or NoMDEntryTypes carries.
    /// </summary>
    public class MDEntryType : CharField
    {
        public const int FIELD = 269;
        public const char BID = '0';
        public const char OFFER = '1';
        public MDEntryType() : base(FIELD) { }
        public MDEntryType(char value) : base(FIELD, value) { }
    }
    public class MDReqID : StringField
    {
        public const int FIELD = 262;
        public MDReqID() : base(FIELD) { }
        public MDReqID(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// NEW is '0', the same char as ExecType.NEW and OrdStatus.NEW. The tag, not the char, tells
    /// which field a value belongs to.
    /// </summary>
    public class MDUpdateAction : CharField
    {
        public const int FIELD = 279;
        public const char NEW = '0';
        public MDUpdateAction() : base(FIELD) { }
        public MDUpdateAction(char value) : base(FIELD, value) { }
    }
    /// <summary>
    /// INCREMENTAL_REFRESH is the int 1, not a char. The value goes through IntConvertor when
    /// written and read.
    /// </summary>
    public class MDUpdateType : IntField
    {
        public const int FIELD = 265;
        public const int INCREMENTAL_REFRESH = 1;
        public MDUpdateType() : base(FIELD) { }
        public MDUpdateType(int value) : base(FIELD, value) { }
    }
    public class MarginRatio : DoubleField
    {
        public const int FIELD = 898;
        public MarginRatio() : base(FIELD) { }
        public MarginRatio(double value) : base(FIELD, value) { }
    }
    public class MarketDepth : IntField
    {
        public const int FIELD = 264;
        public MarketDepth() : base(FIELD) { }
        public MarketDepth(int value) : base(FIELD, value) { }
    }
    /// <summary>
    /// CANCEL_ALL_ORDERS is the char '7', not the int 7, so it goes through the char constructor
    /// and is compared with the char from getValue().
    /// </summary>
    public class MassCancelRequestType : CharField
    {
        public const int FIELD = 530;
        public const char CANCEL_ALL_ORDERS = '7';
        public MassCancelRequestType() : base(FIELD) { }
        public MassCancelRequestType(char value) : base(FIELD, value) { }
    }
    public class MassStatusReqID : StringField
    {
        public const int FIELD = 584;
        public MassStatusReqID() : base(FIELD) { }
        public MassStatusReqID(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Unlike MassCancelRequestType, this is an IntField. STATUS_FOR_ORDERS_FOR_A_PARTYID is
    /// therefore the int 8 and is passed to the int constructor.
    /// </summary>
    public class MassStatusReqType : IntField
    {
        public const int FIELD = 585;
        public const int STATUS_FOR_ORDERS_FOR_A_PARTYID = 8;
        public MassStatusReqType() : base(FIELD) { }
        public MassStatusReqType(int value) : base(FIELD, value) { }
    }
    public class MaxShow : DoubleField
    {
        public const int FIELD = 210;
        public MaxShow() : base(FIELD) { }
        public MaxShow(double value) : base(FIELD, value) { }
    }
    public class MaxSlippage : DoubleField
    {
        public const int FIELD = 7588;
        public MaxSlippage() : base(FIELD) { }
        public MaxSlippage(double value) : base(FIELD, value) { }
    }
    public class MinQty : DoubleField
    {
        public const int FIELD = 110;
        public MinQty() : base(FIELD) { }
        public MinQty(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// A StringField because FIX message types can be longer than one character, such as two-letter
    /// types. Values are compared as whole strings.
    /// </summary>
    public class MsgType : StringField
    {
        public const int FIELD = 35;
        public MsgType() : base(FIELD) { }
        public MsgType(string value) : base(FIELD, value) { }
    }
    public class NewPassword : StringField
    {
        public const int FIELD = 925;
        public NewPassword() : base(FIELD) { }
        public NewPassword(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Each No-prefixed IntField holds the number of entries in a FIX repeating group. The count is
    /// set on its own, apart from the entries, so the caller keeps it equal to them: 2 for two
    /// contra broker entries.
    /// </summary>
    public class NoContraBrokers : IntField
    {
        public const int FIELD = 382;
        public NoContraBrokers() : base(FIELD) { }
        public NoContraBrokers(int value) : base(FIELD, value) { }
    }
    public class NoInstrAttrib : IntField
    {
        public const int FIELD = 870;
        public NoInstrAttrib() : base(FIELD) { }
        public NoInstrAttrib(int value) : base(FIELD, value) { }
    }
    public class NoMDEntries : IntField
    {
        public const int FIELD = 268;
        public NoMDEntries() : base(FIELD) { }
        public NoMDEntries(int value) : base(FIELD, value) { }
    }
    public class NoMDEntryTypes : IntField
    {
        public const int FIELD = 267;
        public NoMDEntryTypes() : base(FIELD) { }
        public NoMDEntryTypes(int value) : base(FIELD, value) { }
    }
    public class NoOrders : IntField
    {
        public const int FIELD = 73;
        public NoOrders() : base(FIELD) { }
        public NoOrders(int value) : base(FIELD, value) { }
    }
    /// <summary>
    /// In FIX, each party entry counted here pairs a PartyID string with a PartyRole int.
    /// </summary>
    public class NoPartyIDs : IntField
    {
        public const int FIELD = 453;
        public NoPartyIDs() : base(FIELD) { }
        public NoPartyIDs(int value) : base(FIELD, value) { }
    }
    public class NoPartyList : IntField
    {
        public const int FIELD = 1513;
        public NoPartyList() : base(FIELD) { }
        public NoPartyList(int value) : base(FIELD, value) { }
    }
    public class NoPartyListResponseTypes : IntField
    {
        public const int FIELD = 1506;
        public NoPartyListResponseTypes() : base(FIELD) { }
        public NoPartyListResponseTypes(int value) : base(FIELD, value) { }
    }
    public class NoPosAmt : IntField
    {
        public const int FIELD = 753;
        public NoPosAmt() : base(FIELD) { }
        public NoPosAmt(int value) : base(FIELD, value) { }
    }
    public class NoPositions : IntField
    {
        public const int FIELD = 702;
        public NoPositions() : base(FIELD) { }
        public NoPositions(int value) : base(FIELD, value) { }
    }
    public class NoRelatedSym : IntField
    {
        public const int FIELD = 146;
        public NoRelatedSym() : base(FIELD) { }
        public NoRelatedSym(int value) : base(FIELD, value) { }
    }
    public class NoTrdRegTimestamps : IntField
    {
        public const int FIELD = 768;
        public NoTrdRegTimestamps() : base(FIELD) { }
        public NoTrdRegTimestamps(int value) : base(FIELD, value) { }
    }
    public class OnBehalfOfCompID : StringField
    {
        public const int FIELD = 115;
        public OnBehalfOfCompID() : base(FIELD) { }
        public OnBehalfOfCompID(string value) : base(FIELD, value) { }
    }
    public class OnBehalfOfLocationID : StringField
    {
        public const int FIELD = 144;
        public OnBehalfOfLocationID() : base(FIELD) { }
        public OnBehalfOfLocationID(string value) : base(FIELD, value) { }
    }
    public class OnBehalfOfSubID : StringField
    {
        public const int FIELD = 116;
        public OnBehalfOfSubID() : base(FIELD) { }
        public OnBehalfOfSubID(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// The eight statuses are single chars: digits for most, and the letter 'C' for EXPIRED. A
    /// received "C" therefore matches OrdStatus.EXPIRED through getValue().
    /// </summary>
    public class OrdStatus : CharField
    {
        public const int FIELD = 39;
        public const char CANCELED = '4';
        public const char EXPIRED = 'C';
        public const char FILLED = '2';
        public const char NEW = '0';
        public const char PARTIALLY_FILLED = '1';
        public const char PENDING_CANCEL = '6';
        public const char REJECTED = '8';
        /// <summary>
        /// REPLACED shares '5' with ExecType.REPLACED. Whether a '5' is an order status or an
        /// execution type depends only on the field's tag.
        /// </summary>
        public const char REPLACED = '5';
        public OrdStatus() : base(FIELD) { }
        public OrdStatus(char value) : base(FIELD, value) { }
    }
    /// <summary>
    /// No order types are named here, so callers pass the chars straight to the char constructor.
    /// </summary>
    public class OrdType : CharField
    {
        public const int FIELD = 40;
        public OrdType() : base(FIELD) { }
        public OrdType(char value) : base(FIELD, value) { }
    }
    public class OrderID : StringField
    {
        public const int FIELD = 37;
        public OrderID() : base(FIELD) { }
        public OrderID(string value) : base(FIELD, value) { }
    }
    public class OrderQty : DoubleField
    {
        public const int FIELD = 38;
        public OrderQty() : base(FIELD) { }
        public OrderQty(double value) : base(FIELD, value) { }
    }
    public class OrigClOrdID : StringField
    {
        public const int FIELD = 41;
        public OrigClOrdID() : base(FIELD) { }
        public OrigClOrdID(string value) : base(FIELD, value) { }
    }
    public class OrigTime : UtcTimeStampField
    {
        public const int FIELD = 42;
        public OrigTime() : base(FIELD) { }
        public OrigTime(DateTime value) : base(FIELD, value) { }
        /// <summary>
        /// Passing false is the only way to drop milliseconds. A later setValue on the same object
        /// writes them again.
        /// </summary>
        public OrigTime(DateTime value, bool showMilliseconds) : base(FIELD, value, showMilliseconds) { }
    }
    public class PartyDetailsListRequestID : StringField
    {
        public const int FIELD = 1505;
        public PartyDetailsListRequestID() : base(FIELD) { }
        public PartyDetailsListRequestID(string value) : base(FIELD, value) { }
    }
    public class PartyDetailsRequestResult : IntField
    {
        public const int FIELD = 1511;
        public PartyDetailsRequestResult() : base(FIELD) { }
        public PartyDetailsRequestResult(int value) : base(FIELD, value) { }
    }
    public class PartyID : StringField
    {
        public const int FIELD = 448;
        public PartyID() : base(FIELD) { }
        public PartyID(string value) : base(FIELD, value) { }
    }
    public class PartyListResponseType : IntField
    {
        public const int FIELD = 1507;
        public PartyListResponseType() : base(FIELD) { }
        public PartyListResponseType(int value) : base(FIELD, value) { }
    }
    /// <summary>
    /// An IntField with no named roles, so roles are set and compared as bare numbers next to the
    /// PartyID text.
    /// </summary>
    public class PartyRole : IntField
    {
        public const int FIELD = 452;
        public PartyRole() : base(FIELD) { }
        public PartyRole(int value) : base(FIELD, value) { }
    }
    public class Password : StringField
    {
        public const int FIELD = 554;
        public Password() : base(FIELD) { }
        public Password(string value) : base(FIELD, value) { }
    }
    public class PosAmt : DoubleField
    {
        public const int FIELD = 708;
        public PosAmt() : base(FIELD) { }
        public PosAmt(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// PosAmtType and PosType are strings rather than chars, so codes of several characters fit
    /// without conversion.
    /// </summary>
    public class PosAmtType : StringField
    {
        public const int FIELD = 707;
        public PosAmtType() : base(FIELD) { }
        public PosAmtType(string value) : base(FIELD, value) { }
    }
    public class PosMaintRptID : StringField
    {
        public const int FIELD = 721;
        public PosMaintRptID() : base(FIELD) { }
        public PosMaintRptID(string value) : base(FIELD, value) { }
    }
    public class PosType : StringField
    {
        public const int FIELD = 703;
        public PosType() : base(FIELD) { }
        public PosType(string value) : base(FIELD, value) { }
    }
    public class Price : DoubleField
    {
        public const int FIELD = 44;
        public Price() : base(FIELD) { }
        public Price(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// CURRENCY is the int 4. Product is an IntField, so a test reads getValue() ==
    /// Product.CURRENCY.
    /// </summary>
    public class Product : IntField
    {
        public const int FIELD = 460;
        public const int CURRENCY = 4;
        public Product() : base(FIELD) { }
        public Product(int value) : base(FIELD, value) { }
    }
    public class QtyType : IntField
    {
        public const int FIELD = 854;
        public QtyType() : base(FIELD) { }
        public QtyType(int value) : base(FIELD, value) { }
    }
    public class Quantity : DoubleField
    {
        public const int FIELD = 53;
        public Quantity() : base(FIELD) { }
        public Quantity(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Holds a message type like MsgType does, so it is a string for the same reason: types of more
    /// than one character must fit.
    /// </summary>
    public class RefMsgType : StringField
    {
        public const int FIELD = 372;
        public RefMsgType() : base(FIELD) { }
        public RefMsgType(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Written as "Y" or "N" like every BooleanField. Reading any other text, including empty,
    /// throws FieldConvertError.
    /// </summary>
    public class ResetSeqNumFlag : BooleanField
    {
        public const int FIELD = 141;
        public ResetSeqNumFlag() : base(FIELD) { }
        public ResetSeqNumFlag(bool value) : base(FIELD, value) { }
    }
    public class SecondaryClOrdID : StringField
    {
        public const int FIELD = 526;
        public SecondaryClOrdID() : base(FIELD) { }
        public SecondaryClOrdID(string value) : base(FIELD, value) { }
    }
    public class SecurityRequestResult : IntField
    {
        public const int FIELD = 560;
        public SecurityRequestResult() : base(FIELD) { }
        public SecurityRequestResult(int value) : base(FIELD, value) { }
    }
    /// <summary>
    /// The CompID strings are stored as given, so "ABC" and "abc" are different values to anything
    /// that compares them.
    /// </summary>
    public class SenderCompID : StringField
    {
        public const int FIELD = 49;
        public SenderCompID() : base(FIELD) { }
        public SenderCompID(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// new SendingTime(DateTime.UtcNow) writes the time with milliseconds. The three-argument form
    /// with false writes whole seconds.
    /// </summary>
    public class SendingTime : UtcTimeStampField
    {
        public const int FIELD = 52;
        public SendingTime() : base(FIELD) { }
        public SendingTime(DateTime value) : base(FIELD, value) { }
        public SendingTime(DateTime value, bool showMilliseconds) : base(FIELD, value, showMilliseconds) { }
    }
    public class SettlPrice : DoubleField
    {
        public const int FIELD = 730;
        public SettlPrice() : base(FIELD) { }
        public SettlPrice(double value) : base(FIELD, value) { }
    }
    public class ShortQty : DoubleField
    {
        public const int FIELD = 705;
        public ShortQty() : base(FIELD) { }
        public ShortQty(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Only BUY, the char '1', is named. Other sides are set as bare chars.
    /// </summary>
    public class Side : CharField
    {
        public const int FIELD = 54;
        public const char BUY = '1';
        public Side() : base(FIELD) { }
        public Side(char value) : base(FIELD, value) { }
    }
    public class StartCash : DoubleField
    {
        public const int FIELD = 921;
        public StartCash() : base(FIELD) { }
        public StartCash(double value) : base(FIELD, value) { }
    }
    public class StopPx : DoubleField
    {
        public const int FIELD = 99;
        public StopPx() : base(FIELD) { }
        public StopPx(double value) : base(FIELD, value) { }
    }
    public class Subject : StringField
    {
        public const int FIELD = 147;
        public Subject() : base(FIELD) { }
        public Subject(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// The three requests are the chars '0', '1' and '2'. A request with '2' is the one named for
    /// turning off what a '1' request set up.
    /// </summary>
    public class SubscriptionRequestType : CharField
    {
        public const int FIELD = 263;
        public const char DISABLE_PREVIOUS_SNAPSHOT_PLUS_UPDATE_REQUEST = '2';
        public const char SNAPSHOT = '0';
        public const char SNAPSHOT_PLUS_UPDATES = '1';
        public SubscriptionRequestType() : base(FIELD) { }
        public SubscriptionRequestType(char value) : base(FIELD, value) { }
    }
    public class Symbol : StringField
    {
        public const int FIELD = 55;
        public Symbol() : base(FIELD) { }
        public Symbol(string value) : base(FIELD, value) { }
    }
    public class TargetCompID : StringField
    {
        public const int FIELD = 56;
        public TargetCompID() : base(FIELD) { }
        public TargetCompID(string value) : base(FIELD, value) { }
    }
    public class Text : StringField
    {
        public const int FIELD = 58;
        public Text() : base(FIELD) { }
        public Text(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// Five durations are named, and their chars do not follow the order of the names:
    /// GOOD_TILL_CANCEL is '1', IMMEDIATE_OR_CANCEL '3' and GOOD_TILL_DATE '6'.
    /// </summary>
    public class TimeInForce : CharField
    {
        public const int FIELD = 59;
        public const char DAY = '0';
        public const char FILL_OR_KILL = '4';
        public const char GOOD_TILL_CANCEL = '1';
        public const char GOOD_TILL_DATE = '6';
        public const char IMMEDIATE_OR_CANCEL = '3';
        public TimeInForce() : base(FIELD) { }
        public TimeInForce(char value) : base(FIELD, value) { }
    }
    public class TotNumReports : IntField
    {
        public const int FIELD = 911;
        public TotNumReports() : base(FIELD) { }
        public TotNumReports(int value) : base(FIELD, value) { }
    }
    public class TradSesReqID : StringField
    {
        public const int FIELD = 335;
        public TradSesReqID() : base(FIELD) { }
        public TradSesReqID(string value) : base(FIELD, value) { }
    }
    public class TradeDate : StringField
    {
        public const int FIELD = 75;
        public TradeDate() : base(FIELD) { }
        public TradeDate(string value) : base(FIELD, value) { }
    }
    public class TradeReportID : StringField
    {
        public const int FIELD = 571;
        public TradeReportID() : base(FIELD) { }
        public TradeReportID(string value) : base(FIELD, value) { }
    }
    public class TradeRequestID : StringField
    {
        public const int FIELD = 568;
        public TradeRequestID() : base(FIELD) { }
        public TradeRequestID(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// ALL_TRADES is the int 0. The default constructor leaves empty text, not "0", so the value
    /// must be set explicitly for the field to carry it.
    /// </summary>
    public class TradeRequestType : IntField
    {
        public const int FIELD = 569;
        public const int ALL_TRADES = 0;
        public TradeRequestType() : base(FIELD) { }
        public TradeRequestType(int value) : base(FIELD, value) { }
    }
    public class TradingSessionID : StringField
    {
        public const int FIELD = 336;
        public TradingSessionID() : base(FIELD) { }
        public TradingSessionID(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// A double like the other prices, so a small distance of 0.000015 goes out as "0.000015",
    /// where the default double text would be "1.5E-05".
    /// </summary>
    public class TrailBy : DoubleField
    {
        public const int FIELD = 7587;
        public TrailBy() : base(FIELD) { }
        public TrailBy(double value) : base(FIELD, value) { }
    }
    /// <summary>
    /// new TransactTime(t, false) writes seconds only, while new TransactTime(t) includes
    /// milliseconds. Neither converts t to UTC first.
    /// </summary>
    public class TransactTime : UtcTimeStampField
    {
        public const int FIELD = 60;
        public TransactTime() : base(FIELD) { }
        public TransactTime(DateTime value) : base(FIELD, value) { }
        public TransactTime(DateTime value, bool showMilliseconds) : base(FIELD, value, showMilliseconds) { }
    }
    /// <summary>
    /// In FIX, each timestamp entry in the group counted by NoTrdRegTimestamps holds one of these,
    /// along with the entry's other fields.
    /// </summary>
    public class TrdRegTimestamp : UtcTimeStampField
    {
        public const int FIELD = 769;
        public TrdRegTimestamp() : base(FIELD) { }
        public TrdRegTimestamp(DateTime value) : base(FIELD, value) { }
        public TrdRegTimestamp(DateTime value, bool showMilliseconds) : base(FIELD, value, showMilliseconds) { }
    }
    public class UserRequestID : StringField
    {
        public const int FIELD = 923;
        public UserRequestID() : base(FIELD) { }
        public UserRequestID(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// LOGONUSER is 1, LOGOFFUSER 2 and REQUEST_INDIVIDUAL_USER_STATUS 4. No name is given to 3.
    /// All go through IntConvertor as ints.
    /// </summary>
    public class UserRequestType : IntField
    {
        public const int FIELD = 924;
        public const int LOGOFFUSER = 2;
        public const int LOGONUSER = 1;
        public const int REQUEST_INDIVIDUAL_USER_STATUS = 4;
        public UserRequestType() : base(FIELD) { }
        public UserRequestType(int value) : base(FIELD, value) { }
    }
    /// <summary>
    /// The status is an int with no named values. UserStatusText is a separate StringField for any
    /// wording sent alongside it.
    /// </summary>
    public class UserStatus : IntField
    {
        public const int FIELD = 926;
        public UserStatus() : base(FIELD) { }
        public UserStatus(int value) : base(FIELD, value) { }
    }
    public class UserStatusText : StringField
    {
        public const int FIELD = 927;
        public UserStatusText() : base(FIELD) { }
        public UserStatusText(string value) : base(FIELD, value) { }
    }
    public class Username : StringField
    {
        public const int FIELD = 553;
        public Username() : base(FIELD) { }
        public Username(string value) : base(FIELD, value) { }
    }
    /// <summary>
    /// XmlData is a StringField and XmlDataLen an IntField, and nothing here ties one to the other.
    /// The caller sets the length to match the data: 4 for the four-byte text "&lt;a/&gt;".
    /// </summary>
    public class XmlData : StringField
    {
        public const int FIELD = 213;
        public XmlData() : base(FIELD) { }
        public XmlData(string value) : base(FIELD, value) { }
    }
    public class XmlDataLen : IntField
    {
        public const int FIELD = 212;
        public XmlDataLen() : base(FIELD) { }
        public XmlDataLen(int value) : base(FIELD, value) { }
    }
}
