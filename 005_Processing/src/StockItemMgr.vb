'
' Simple class which maintains a collection of Stock Quote Items
' and provides methods to add, remove and get an item based on symbol
Public Class StockItemMgr

    ''' <summary>
    ''' Keyed by symbol with the default string comparer, so lookups are case-sensitive and each
    ''' symbol has at most one StockItem.
    ''' </summary>
    Private _stockItemsDict As New Dictionary(Of String, StockItem)

    ''' <summary>
    ''' For a symbol already held, the existing item is returned unchanged, so adding a symbol
    ''' twice never resets its quote values.
    ''' </summary>
    Public Function AddStockItem(ByVal symbol As String) As StockItem
        Dim stockItem As StockItem = Nothing
        If _stockItemsDict.ContainsKey(symbol) Then
            ' Already associated with the user
            stockItem = _stockItemsDict.Item(symbol)
        Else
            stockItem = New StockItem
            ' ID is the number of items held before this one is added; e.g. the third symbol
            ' added to an empty manager gets 2.
            stockItem.ID = _stockItemsDict.Count
            stockItem.Symbol = symbol
            ' The assumption here is that the string will be properly formatted for
            ' that symbol (can have different number of decimal points; etc depending on its pip)
            stockItem.Price = "0"
            stockItem.Change = "0"
            stockItem.PercentChange = "0.0%"

            _stockItemsDict.Add(symbol, stockItem)
        End If
        Return stockItem
    End Function

    Public Sub RemoveStockItem(ByVal symbol As String)
        ' Removing a symbol that is not held does nothing, since Dictionary.Remove then just
        ' returns False.
        _stockItemsDict.Remove(symbol)
    End Sub

    ''' <summary>
    ''' Returns Nothing for an unknown symbol, so callers must check the result before using it.
    ''' </summary>
    Public Function GetStockItem(ByVal symbol As String) As StockItem
        If _stockItemsDict.ContainsKey(symbol) Then
            Return _stockItemsDict.Item(symbol)
        Else
            Return Nothing
        End If
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return _stockItemsDict.Count
        End Get
    End Property
End Class
