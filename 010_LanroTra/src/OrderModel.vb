Namespace OrderExecutionModels

    ''' <summary>
    ''' Limits of an order's amount.
    ''' </summary>
    Public Class OrderModel
        ''' <summary>
        ''' The largest amount a lot control takes, as the order forms set it (OrderFormHelper,
        ''' FrmDefaults).
        ''' </summary>
        Public Const LotsMaximum As ULong = CULng(Utilities.Utils.MaximumTradeAmount)
    End Class

End Namespace
