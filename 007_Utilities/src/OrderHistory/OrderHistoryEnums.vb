Imports System.Xml.Serialization

Namespace OrderHistory
    ' Enums of the order-history service that no file of the first commit holds; members are the
    ' names their readers use, a second name for the same status is an alias of equal value.

    <Serializable(), XmlType([Namespace]:="http://currenex.com/webservice/orderhistory")>
    Public Enum OrderStatus
        NEW_ORD
        PartiallyFilled
        Filled
        Canceled
        Rejected
        Expired
        <XmlIgnore()> PartialFill = PartiallyFilled
    End Enum

    ''' <summary>
    ''' Order type of an order-history order or leg.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://currenex.com/webservice/orderhistory")>
    Public Enum OrderType
        MARKET
        MARKET_SLIPPAGE
        LIMIT
        [STOP]
        STOP_LIMIT
        TRAILING_STOP
        IFD
        IFDOCO
        OCO
        <XmlIgnore()> StopLimit = STOP_LIMIT
        <XmlIgnore()> oco_stop = [STOP]
        <XmlIgnore()> oco_stoplimit = STOP_LIMIT
    End Enum

    <Serializable(), XmlType([Namespace]:="http://currenex.com/webservice/orderhistory")>
    Public Enum LegType
        Leg1
        Leg2
        Leg3OcoFirstLeg
        Leg3OcoSecondLeg
    End Enum

    ''' <summary>
    ''' What happened to an order in an order-history event.
    ''' </summary>
    <Serializable(), XmlType([Namespace]:="http://currenex.com/webservice/orderhistory")>
    Public Enum EventType
        NewOrd
        Filled
        Trigger
        Cancelled
        Replaced
        Expired
        InitialRateEvent
    End Enum

    <Serializable(), XmlType([Namespace]:="http://currenex.com/webservice/orderhistory")>
    Public Enum EventReason
        none
    End Enum

    ''' <summary>
    ''' Same sides as PegType and PegType1, under the order-history namespace.
    ''' </summary>
    <Serializable(), XmlType(TypeName:="PegType", [Namespace]:="http://currenex.com/webservice/orderhistory")>
    Public Enum PegType2
        BID = 0
        OFFER = 1
        MID = 2
    End Enum

    Public Delegate Sub OrdersHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As OrdersHistoryCompletedEventArgs)
End Namespace
