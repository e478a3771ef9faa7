''' <summary>
''' FIX codes that the order classes compare against: TimeInForce (59), OrdType (40) as this
''' venue uses it (C market, F limit, R limit with discretion, 3 stop, 4 stop-limit, V trailing
''' stop, U mass order, Z iceberg slice, and the containers W OCO, X IFD, Y IFD-OCO) and OrdStatus
''' (39).
''' </summary>
Public Module QFConstants
    Public Const QF_TIF_Day As Char = "0"c
    Public Const QF_TIF_GoodTillCancel As Char = "1"c
    Public Const QF_TIF_ImmediateOrCancel As Char = "3"c
    Public Const QF_TIF_GoodTillDate As Char = "6"c

    Public Const QF_OrderType_Market As Char = "C"c
    Public Const QF_OrderType_MarketDefault As Char = "1"c
    Public Const QF_OrderType_Limit As Char = "F"c
    Public Const QF_OrderType_LimitWithDiscretion As Char = "R"c
    Public Const QF_OrderType_Stop As Char = "3"c
    Public Const QF_OrderType_StopLimit As Char = "4"c
    Public Const QF_OrderType_TrailingStop As Char = "V"c
    Public Const QF_OrderType_MassOrder As Char = "U"c
    Public Const QF_IcebergSlice As Char = "Z"c
    Public Const QF_ContainerType_OCO As Char = "W"c
    Public Const QF_ContainerType_IFD As Char = "X"c
    Public Const QF_ContainerType_IFD_OCO As Char = "Y"c

    Public Const QF_OrdStatus_Filled As String = "2"
End Module
