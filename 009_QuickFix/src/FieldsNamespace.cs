/*
 * The same fields under the QuickFix.Fields names that some callers use for their tags.
 */
using System;

namespace QuickFix.Fields
{
    public class CumQty : QuickFix.DoubleField
    {
        public const int FIELD = 14;
        public CumQty() : base(FIELD) { }
        public CumQty(double value) : base(FIELD, value) { }
    }
    public class ExecTransType : QuickFix.CharField
    {
        public const int FIELD = 20;
        public ExecTransType() : base(FIELD) { }
        public ExecTransType(char value) : base(FIELD, value) { }
    }
    public class ExecType : QuickFix.CharField
    {
        public const int FIELD = 150;
        public ExecType() : base(FIELD) { }
        public ExecType(char value) : base(FIELD, value) { }
    }
    public class ExpireDate : QuickFix.StringField
    {
        public const int FIELD = 432;
        public ExpireDate() : base(FIELD) { }
        public ExpireDate(string value) : base(FIELD, value) { }
    }
    public class LastPx : QuickFix.DoubleField
    {
        public const int FIELD = 31;
        public LastPx() : base(FIELD) { }
        public LastPx(double value) : base(FIELD, value) { }
    }
    public class MDReqID : QuickFix.StringField
    {
        public const int FIELD = 262;
        public MDReqID() : base(FIELD) { }
        public MDReqID(string value) : base(FIELD, value) { }
    }
    public class MDReqRejReason : QuickFix.CharField
    {
        public const int FIELD = 281;
        public MDReqRejReason() : base(FIELD) { }
        public MDReqRejReason(char value) : base(FIELD, value) { }
    }
    public class OrdRejReason : QuickFix.IntField
    {
        public const int FIELD = 103;
        public OrdRejReason() : base(FIELD) { }
        public OrdRejReason(int value) : base(FIELD, value) { }
    }
    public class OrdStatus : QuickFix.CharField
    {
        public const int FIELD = 39;
        public OrdStatus() : base(FIELD) { }
        public OrdStatus(char value) : base(FIELD, value) { }
    }
    public class OrderID : QuickFix.StringField
    {
        public const int FIELD = 37;
        public OrderID() : base(FIELD) { }
        public OrderID(string value) : base(FIELD, value) { }
    }
    public class OrderQty : QuickFix.DoubleField
    {
        public const int FIELD = 38;
        public OrderQty() : base(FIELD) { }
        public OrderQty(double value) : base(FIELD, value) { }
    }
    public class PartySubID : QuickFix.StringField
    {
        public const int FIELD = 523;
        public PartySubID() : base(FIELD) { }
        public PartySubID(string value) : base(FIELD, value) { }
    }
    public class Price : QuickFix.DoubleField
    {
        public const int FIELD = 44;
        public Price() : base(FIELD) { }
        public Price(double value) : base(FIELD, value) { }
    }
    public class StopPx : QuickFix.DoubleField
    {
        public const int FIELD = 99;
        public StopPx() : base(FIELD) { }
        public StopPx(double value) : base(FIELD, value) { }
    }
}
