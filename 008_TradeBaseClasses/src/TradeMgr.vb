Imports Utilities

Public Class TradeMgr
    Public Delegate Sub ExecutionReportReceivedEventHandler(ByRef order As BaseOrderType, ByVal originatedFromUser As Boolean)
    Public Event ExecutionReportReceived As ExecutionReportReceivedEventHandler

    ''' <summary>
    ''' Raises ExecutionReportReceived to every current handler before it returns. Handlers are
    ''' told whether the report came from a user action.
    ''' </summary>
    Public Sub BroadcastExecutionReport(ByRef order As BaseOrderType, ByVal originatedFromUser As Boolean)
        RaiseEvent ExecutionReportReceived(order, originatedFromUser)
    End Sub

    ''' <summary>
    ''' The base version does nothing and returns False, so a derived manager must override it
    ''' to send anything.
    ''' </summary>
    Public Overridable Function SendOrder(ByRef order As BaseOrderType) As Boolean
    End Function

    Public Overridable Sub CancelOrder(ByVal orderId As String, Optional ByVal currenexId As String = Nothing)
    End Sub

    Public Overridable Function UpdateOrder(ByVal order As BaseOrderType) As Boolean
    End Function

    ''' <summary>
    ''' The base version always returns Nothing, because it keeps no orders.
    ''' </summary>
    Public Overridable Function GetOrder(ByVal orderId As String) As BaseOrderType
        Return Nothing
    End Function

End Class
