Public Class FormInfo
    ''' <summary>
    ''' ULong, so the amount can never be negative.
    ''' </summary>
    Public TradeAmount As ULong
    Public PriceSide As Utilities.QuickFixEngineConstants.SideType
    Public Price As Double
    Public TradeMode As Utilities.ModeType
    Public MarketSlippageEnabled As Boolean
    ''' <summary>
    ''' May hold no value; nothing here keeps it in step with MarketSlippageEnabled.
    ''' </summary>
    Public MarketSlippage As Nullable(Of Double)

End Class
