/*
 * The FIX 4.4 messages whose repeating groups the callers build or read, each group with its
 * count tag, its first field and the typed accessors the callers use.
 */
using QuickFix;

namespace QuickFix44
{
    public class NewOrderSingle : Message
    {
        /// <summary>
        /// Entries start with AllocAccount, the only tag in the order array given to the base
        /// constructor.
        /// </summary>
        public class NoAllocs : Group
        {
            public NoAllocs() : base(78, AllocAccount.FIELD, new int[] { AllocAccount.FIELD }) { }
            /// <summary>
            /// set stores a copy through setField and replaces any AllocAccount already in this
            /// entry.
            /// </summary>
            public void set(AllocAccount value) { setField(value); }
        }
    }

    public class News : Message
    {
        public class NoRelatedSym : Group
        {
            /// <summary>
            /// Uses the same count tag and first field as SecurityList.NoRelatedSym but is a
            /// separate class.
            /// </summary>
            public NoRelatedSym() : base(QuickFix.NoRelatedSym.FIELD, Symbol.FIELD, new int[] { Symbol.FIELD }) { }
            public void set(Symbol value) { setField(value); }
        }
    }

    public class MarketDataRequest : Message
    {
        public class NoMDEntryTypes : Group
        {
            /// <summary>
            /// Entries start with MDEntryType.
            /// </summary>
            public NoMDEntryTypes() : base(QuickFix.NoMDEntryTypes.FIELD, MDEntryType.FIELD, new int[] { MDEntryType.FIELD }) { }
            public void set(MDEntryType value) { setField(value); }
        }
    }

    public class MarketDataIncrementalRefresh : Message
    {
        public class NoMDEntries : Group
        {
            public NoMDEntries() : base(QuickFix.NoMDEntries.FIELD, MDUpdateAction.FIELD, new int[] { MDUpdateAction.FIELD }) { }
            /// <summary>
            /// Each getter passes a new field object to getField, which fills that same object and
            /// returns it, so the cast back holds. A tag not set in the entry throws FieldNotFound.
            /// </summary>
            public MDUpdateAction getMDUpdateAction() { return (MDUpdateAction)getField(new MDUpdateAction()); }
            public MDEntryType getMDEntryType() { return (MDEntryType)getField(new MDEntryType()); }
            public MDEntryID getMDEntryID() { return (MDEntryID)getField(new MDEntryID()); }
            public Symbol getSymbol() { return (Symbol)getField(new Symbol()); }
            public MDEntrySize getMDEntrySize() { return (MDEntrySize)getField(new MDEntrySize()); }
            /// <summary>
            /// Call this before getMDEntryOriginator; that getter throws when the tag is absent
            /// from the entry.
            /// </summary>
            public bool isSetMDEntryOriginator() { return isSetField(MDEntryOriginator.FIELD); }
            public MDEntryOriginator getMDEntryOriginator() { return (MDEntryOriginator)getField(new MDEntryOriginator()); }
        }
    }

    public class ListStatus : Message
    {
        public class NoOrders : Group
        {
            public NoOrders() : base(QuickFix.NoOrders.FIELD, ClOrdID.FIELD, new int[] { ClOrdID.FIELD }) { }
            /// <summary>
            /// ClOrdID and AvgPx each have an isSet test, to be checked before the matching getter,
            /// which throws when the tag is absent.
            /// </summary>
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
            /// <summary>
            /// This group has no accessors, so callers set and read its fields by tag through the
            /// FieldMap methods.
            /// </summary>
            public NoContraBrokers() : base(QuickFix.NoContraBrokers.FIELD, 375, new int[] { 375 }) { }
        }
    }

    public class TradeCaptureReport : Message
    {
        public class NoSides : Group
        {
            public NoSides() : base(552, Side.FIELD, new int[] { Side.FIELD }) { }
            /// <summary>
            /// Throws FieldNotFound when the entry has no Side.
            /// </summary>
            public Side getSide() { return (Side)getField(new Side()); }

            /// <summary>
            /// Entries of this group go inside a NoSides entry. Because addGroup stores copies,
            /// they must be added to that entry before the entry itself is added to the message.
            /// </summary>
            public class NoPartyIDs : Group
            {
                public NoPartyIDs() : base(QuickFix.NoPartyIDs.FIELD, PartyID.FIELD, new int[] { PartyID.FIELD }) { }

                public class NoPartySubIDs : Group
                {
                    /// <summary>
                    /// Its first field is the tag constant from QuickFix.Fields.PartySubID.
                    /// </summary>
                    public NoPartySubIDs() : base(802, QuickFix.Fields.PartySubID.FIELD, new int[] { QuickFix.Fields.PartySubID.FIELD }) { }
                }
            }
        }
    }

    public class SecurityList : Message
    {
        public class NoRelatedSym : Group
        {
            public NoRelatedSym() : base(QuickFix.NoRelatedSym.FIELD, Symbol.FIELD, new int[] { Symbol.FIELD }) { }

            public class NoInstrAttrib : Group
            {
                /// <summary>
                /// Nested in NoRelatedSym, with entries starting with InstrAttribType.
                /// </summary>
                public NoInstrAttrib() : base(QuickFix.NoInstrAttrib.FIELD, InstrAttribType.FIELD, new int[] { InstrAttribType.FIELD }) { }
            }
        }
    }

    public class Email : Message
    {
        public class LinesOfText : Group
        {
            /// <summary>
            /// Each entry starts with a Text field.
            /// </summary>
            public LinesOfText() : base(QuickFix.LinesOfText.FIELD, Text.FIELD, new int[] { Text.FIELD }) { }
        }
    }

    public class PositionReport : Message
    {
        public class NoPositions : Group
        {
            public NoPositions() : base(QuickFix.NoPositions.FIELD, PosType.FIELD, new int[] { PosType.FIELD }) { }
            public PosType getPosType() { return (PosType)getField(new PosType()); }
            /// <summary>
            /// Tells whether LongQty is set in this position entry; there is no typed getter for it
            /// here.
            /// </summary>
            public bool isSetLongQty() { return isSetField(LongQty.FIELD); }
        }

        public class NoPosAmt : Group
        {
            /// <summary>
            /// Entries start with PosAmtType and have no typed accessors.
            /// </summary>
            public NoPosAmt() : base(QuickFix.NoPosAmt.FIELD, PosAmtType.FIELD, new int[] { PosAmtType.FIELD }) { }
        }
    }
}
