/*
 * Enumerates field tags that are no longer allowed, with each member's value set to the tag number
 * itself. Casting an int tag to DeprecatedField and checking Enum.IsDefined therefore tells
 * whether the tag is listed. Being internal, the enum is visible only inside its own assembly.
 */
namespace QuickFix.FIELD
{
    /// <summary>
    /// Central list of field tags which have been deprecated in QuickFIX 1.14/Fix 4.4.
    /// These are not to be used in any FIX message definition and have been removed from fields.xml.
    /// Not to be confused with deprecated *values* of valid fields.
    /// </summary>
    internal enum DeprecatedField
    {
        /// <summary>
        /// Members are listed in ascending tag order and no value repeats, so converting a tag back
        /// to a name yields exactly one member. For example, 20 gives ExecTransType.
        /// </summary>
        ExecTransType = 20,
        IDSource = 22,
        IOIOthSvc = 24,
        IOIShares = 27,
        LastShares = 32,
        RelatdSym = 46,
        Rule80A = 47,
        Shares = 53,
        SettlmntTyp = 63,
        FutSettDate = 64,
        AvgPrxPrecision = 74,
        ExecBroker = 76,
        OpenClose = 77,
        AllocShares = 80,
        DlvyInst = 86,
        BrokerOfCredit = 92,
        ClientID = 109,
        CxlType = 125,
        SettlLocation = 166,
        SettlDepositoryCode = 173,
        SettlBrkrCode = 174,
        SettlInstCode = 175,
        SecuritySettlAgentName = 176,
        SecuritySettlAgentCode = 177,
        SecuritySettlAgentAcctNum = 178,
        SecuritySettlAgentAcctName = 179,
        SecuritySettlAgentContactName = 180,
        SecuritySettlAgentContactPhone = 181,
        CashSettlAgentName = 182,
        CashSettlAgentCode = 183,
        CashSettlAgentAcctNum = 184,
        CashSettlAgentAcctName = 185,
        CashSettlAgentContactName = 186,
        CashSettlAgentContactPhone = 187,
        FutSettDate2 = 193,
        PutOrCall = 201,
        CustomerOrFirm = 204,
        MaturityDay = 205,
        PegDifference = 211,
        SpreadToBenchmark = 218,
        Benchmark = 219,
        OpenCloseSettleFlag = 286,
        QuoteAckStatus = 297,
        TotQuoteEntries = 304,
        UnderlyingIDSource = 305,
        UnderlyingMaturityDay = 314,
        UnderlyingPutOrCall = 315,
        RatioQty = 319,
        OnBehalfOfSendingTime = 370,
        DiscretionOffset = 389,
        TotalNumSecurities = 393,
        TradeType = 418,
        ClearingFirm = 439,
        ClearingAccount = 440,
        TotalVolumeTradedDate = 449,
        TotalVolumeTradedTime = 450,
        CardIssNo = 491,
        RegistDetls = 509,
        TotalNumSecurityTypes = 557,
        /// <summary>
        /// The leg and underlying variants carry their own tag numbers, separate from base fields
        /// such as SettlmntTyp at 63 and FutSettDate at 64.
        /// </summary>
        LegSettlmntTyp = 587,
        LegFutSettDate = 588
    };
}
