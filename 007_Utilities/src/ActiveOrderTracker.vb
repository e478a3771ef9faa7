''' <summary>
''' Class used to track active orders by the order blotters
''' </summary>
''' <remarks></remarks>
Public Class ActiveOrderTracker

    ''' <summary>
    ''' Dictionary mapping client order id to an order
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly ClientIdToOrder As Dictionary(Of String, QFBaseOrderType)

    ''' <summary>
    ''' Dictionary mapping cx order id to an order
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly CxIdToOrder As Dictionary(Of String, QFBaseOrderType)

    ''' <summary>
    ''' Creates active order tracker object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Both maps use the default string comparer, so IDs that differ only in case are separate
        ' keys.
        ClientIdToOrder = New Dictionary(Of String, QFBaseOrderType)()
        CxIdToOrder = New Dictionary(Of String, QFBaseOrderType)()
    End Sub

    ''' <summary>
    ''' Returns Nothing for a null or unknown ID, where the dictionary indexer would throw.
    ''' </summary>
    Private Function GetOrderByClientId(ByVal clientOrderId As String) As QFBaseOrderType
        If clientOrderId IsNot Nothing AndAlso ClientIdToOrder.ContainsKey(clientOrderId) Then
            Return ClientIdToOrder(clientOrderId)
        End If
        Return Nothing
    End Function

    Private Function GetOrderByCxId(ByVal cxOrderId As String) As QFBaseOrderType
        If cxOrderId IsNot Nothing AndAlso CxIdToOrder.ContainsKey(cxOrderId) Then
            Return CxIdToOrder(cxOrderId)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Find a matching order
    ''' </summary>
    ''' <param name="prevClientOrderId"></param>
    ''' <param name="currClientOrderId"></param>
    ''' <param name="cxOrderId"></param>
    ''' <returns>Active order, if any, matching the params or null if no active order is found</returns>
    ''' <remarks></remarks>
    Public Function FindOrder(ByVal prevClientOrderId As String, ByVal currClientOrderId As String, ByVal cxOrderId As String) As QFBaseOrderType
        ' Lookup order is previous client ID, then current client ID, then CX ID. For example,
        ' after a replace where "A1" is still tracked, the order under "A1" is returned even if
        ' "A2" also exists. These ContainsKey checks repeat the ones inside the helpers.
        If prevClientOrderId IsNot Nothing AndAlso ClientIDToOrder.ContainsKey(prevClientOrderId) Then
            Return GetOrderByClientId(prevClientOrderId)
        End If
        If currClientOrderId IsNot Nothing AndAlso ClientIDToOrder.ContainsKey(currClientOrderId) Then
            Return GetOrderByClientId(currClientOrderId)
        End If
        If cxOrderId IsNot Nothing AndAlso CxIdToOrder.ContainsKey(cxOrderId) Then
            Return GetOrderByCxId(cxOrderId)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Set a new order that needs to be tracked
    ''' </summary>
    ''' <param name="order"></param>
    ''' <remarks></remarks>
    Public Sub TrackOrder(ByRef order As QFBaseOrderType, Optional ByVal prevClientOrderId As String = Nothing)
        ' The same object is stored under both IDs, so a lookup by either one reaches the same
        ' instance. The FIX thread tracks orders while the blotters list them on the UI thread, so
        ' changes and that list are made under one lock.
        SyncLock ClientIdToOrder
        If order.CXOrderID IsNot Nothing Then
            CxIdToOrder(order.CXOrderID) = order
        End If
        If order.ClientOrderId IsNot Nothing Then
            ' Removes the entry under the previous client ID before adding the new one, so a
            ' replaced order is not tracked twice. Nothing is removed when prevClientOrderId is
            ' Nothing, and this removal happens only when the new order has a client ID.
            RemoveOrder(prevClientOrderId, Nothing)
            ' Indexer assignment overwrites an existing entry under the same ID, where Add would
            ' throw.
            ClientIdToOrder(order.ClientOrderId) = order
        End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Remove the specified order from tracking
    ''' </summary>
    ''' <param name="clientOrderId">Client order id. Passing in Nothing makes this param ignored</param>
    ''' <param name="cxOrderId">Server order id. Passing in Nothing makes this param ignored</param>
    ''' <remarks></remarks>
    Public Sub RemoveOrder(ByVal clientOrderId As String, ByVal cxOrderId As String)
        SyncLock ClientIdToOrder
        If clientOrderId IsNot Nothing Then
            ' Dictionary.Remove returns False for a missing key, so removing an untracked ID does
            ' nothing.
            ClientIdToOrder.Remove(clientOrderId)
        End If
        ' Removing by one ID leaves the other map's entry in place, so both IDs must be passed to
        ' stop FindOrder and GetActiveAllActiveOrders from returning the order.
        If cxOrderId IsNot Nothing Then
            CxIdToOrder.Remove(cxOrderId)
        End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Get a collection of all active orders
    ''' </summary>
    ''' <returns>a collection of all active orders</returns>
    Public Function GetActiveAllActiveOrders() As IEnumerable(Of QFBaseOrderType)
        ' Union drops duplicates, so an instance stored in both maps is listed once. The list is
        ' taken when this method is called.
        SyncLock ClientIdToOrder
            Return CxIdToOrder.Values.Union(ClientIdToOrder.Values).ToList()
        End SyncLock
    End Function

    ''' <summary>
    ''' Clear all tracked orders
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        SyncLock ClientIdToOrder
        ClientIdToOrder.Clear()
        CxIdToOrder.Clear()
        End SyncLock
    End Sub

End Class
