/*
 * The FIX 4.4 messages whose repeating groups the callers build or read, each group with its
 * count tag, its first field and the typed accessors the callers use.
 */
using QuickFix;

namespace QuickFix44
{
    public class NewOrderSingle : Message
    {
        public class NoAllocs : Group
        {
            public NoAllocs() : base(78, 79, new int[] { 79 }) { }
            public void set(AllocAccount value) { setField(value); }
        }
    }

    public class News : Message
    {
        public class NoRelatedSym : Group
        {
            public NoRelatedSym() : base(146, 55, new int[] { 55 }) { }
            public void set(Symbol value) { setField(value); }
        }
    }

    public class MarketDataRequest : Message
    {
        public class NoMDEntryTypes : Group
        {
            public NoMDEntryTypes() : base(267, 269, new int[] { 269 }) { }
            public void set(MDEntryType value) { setField(value); }
        }
    }

    public class MarketDataIncrementalRefresh : Message
    {
        public class NoMDEntries : Group
        {
            public NoMDEntries() : base(268, 279, new int[] { 279 }) { }
            public MDUpdateAction getMDUpdateAction() { return (MDUpdateAction)getField(new MDUpdateAction()); }
            public MDEntryType getMDEntryType() { return (MDEntryType)getField(new MDEntryType()); }
            public MDEntryID getMDEntryID() { return (MDEntryID)getField(new MDEntryID()); }
            public Symbol getSymbol() { return (Symbol)getField(new Symbol()); }
            public MDEntrySize getMDEntrySize() { return (MDEntrySize)getField(new MDEntrySize()); }
            public bool isSetMDEntryOriginator() { return isSetField(MDEntryOriginator.FIELD); }
            public MDEntryOriginator getMDEntryOriginator() { return (MDEntryOriginator)getField(new MDEntryOriginator()); }
        }
    }

    public class ListStatus : Message
    {
        public class NoOrders : Group
        {
            public NoOrders() : base(73, 11, new int[] { 11 }) { }
            public bool isSetClOrdID() { return isSetField(ClOrdID.FIELD); }
            public ClOrdID getClOrdID() { return (ClOrdID)getField(new ClOrdID()); }
            public bool isSetAvgPx() { return isSetField(AvgPx.FIELD); }
            public AvgPx getAvgPx() { return (AvgPx)getField(new AvgPx()); }
        }
    }

    public class ExecutionReport : Message
    {
        public class NoContraBrokers : Group
        {
            public NoContraBrokers() : base(382, 375, new int[] { 375 }) { }
        }
    }

    public class TradeCaptureReport : Message
    {
        public class NoSides : Group
        {
            public NoSides() : base(552, 54, new int[] { 54 }) { }
            public Side getSide() { return (Side)getField(new Side()); }

            public class NoPartyIDs : Group
            {
                public NoPartyIDs() : base(453, 448, new int[] { 448 }) { }

                public class NoPartySubIDs : Group
                {
                    public NoPartySubIDs() : base(802, 523, new int[] { 523 }) { }
                }
            }
        }
    }

    public class SecurityList : Message
    {
        public class NoRelatedSym : Group
        {
            public NoRelatedSym() : base(146, 55, new int[] { 55 }) { }

            public class NoInstrAttrib : Group
            {
                public NoInstrAttrib() : base(870, 871, new int[] { 871 }) { }
            }
        }
    }

    public class Email : Message
    {
        public class LinesOfText : Group
        {
            public LinesOfText() : base(33, 58, new int[] { 58 }) { }
        }
    }

    public class PositionReport : Message
    {
        public class NoPositions : Group
        {
            public NoPositions() : base(702, 703, new int[] { 703 }) { }
            public PosType getPosType() { return (PosType)getField(new PosType()); }
            public bool isSetLongQty() { return isSetField(704); }
        }

        public class NoPosAmt : Group
        {
            public NoPosAmt() : base(753, 707, new int[] { 707 }) { }
        }
    }
}
