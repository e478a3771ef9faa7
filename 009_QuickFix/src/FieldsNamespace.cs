/*
 * The same fields under the QuickFix.Fields names that some callers use for their tags: the
 * QuickFix field classes where the engine has them, else the tag alone.
 */

namespace QuickFix.Fields
{
    public class CumQty : QuickFix.CumQty { }
    public class ExecTransType : QuickFix.ExecTransType { }
    public class ExecType : QuickFix.ExecType { }
    public class ExpireDate : QuickFix.ExpireDate { }
    public class LastPx { public const int FIELD = 31; }
    public class MDReqID : QuickFix.MDReqID { }
    public class MDReqRejReason { public const int FIELD = 281; }
    public class OrdRejReason { public const int FIELD = 103; }
    public class OrdStatus : QuickFix.OrdStatus { }
    public class OrderID : QuickFix.OrderID { }
    public class OrderQty : QuickFix.OrderQty { }
    public class PartySubID { public const int FIELD = 523; }
    public class Price : QuickFix.Price { }
    public class StopPx : QuickFix.StopPx { }
}
