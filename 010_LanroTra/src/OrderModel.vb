Namespace OrderExecutionModels

    ''' <summary>
    ''' Limits of an order's amount.
    ''' </summary>
    Public Class OrderModel
        ''' <summary>
        ''' The largest amount a lot control takes, as the order forms set it (OrderFormHelper,
        ''' FrmDefaults).
        ''' </summary>
        Public Const LotsMaximum As ULong = 10000000000UL
    End Class

End Namespace
