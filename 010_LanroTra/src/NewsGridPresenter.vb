Imports System.ComponentModel
Imports Models
Imports Processing
Imports Utilities

''' <summary>
''' Shows the news items that the connection publishes (NotificationType.News) in FrmMain's
''' headline grid, one row per item with its cells in the order the item carries them: id, time,
''' image, title and story (FrmMain reads cells 0, 3 and 4). An item sent again replaces its row,
''' a deleted item loses its row, and the grid keeps the user's sort, newest first by default.
''' </summary>
Public Class NewsGridPresenter
    Private ReadOnly _grid As DataGridView
    Private Delegate Sub ReceivedNewsDel(ByVal news As NewsCalendarObject)

    Public Sub New(ByVal grid As DataGridView)
        _grid = grid
        ClsGlobalConfig.NotificationModel.RegisterForNotification(Me, NotificationType.News, AddressOf ProcessNewsEvent)
    End Sub

    Private Sub ProcessNewsEvent(ByVal no As NotificationObject)
        ProcessNews(CType(no.info, NewsCalendarObject))
    End Sub

    Private Sub ProcessNews(ByVal news As NewsCalendarObject)
        If _grid.IsDisposed Then Return
        ' The feed is read on the connection's thread; the rows change on the grid's own thread.
        If _grid.InvokeRequired Then
            _grid.BeginInvoke(New ReceivedNewsDel(AddressOf ProcessNews), New Object() {news})
            Return
        End If
        Dim items As Dictionary(Of String, Object()) = CType(news._results1, Dictionary(Of String, Object()))
        Dim deleted As Dictionary(Of String, String) = CType(news._results2, Dictionary(Of String, String))
        ' Each row's Tag holds the key of its item.
        For i As Integer = _grid.Rows.Count - 1 To 0 Step -1
            Dim key As String = CStr(_grid.Rows(i).Tag)
            If key IsNot Nothing AndAlso (items.ContainsKey(key) OrElse deleted.ContainsKey(key)) Then _grid.Rows.RemoveAt(i)
        Next
        For Each item As KeyValuePair(Of String, Object()) In items
            _grid.Rows(_grid.Rows.Add(item.Value)).Tag = item.Key
        Next
        If _grid.SortedColumn IsNot Nothing Then
            _grid.Sort(_grid.SortedColumn, If(_grid.SortOrder = SortOrder.Ascending, ListSortDirection.Ascending, ListSortDirection.Descending))
        ElseIf _grid.Columns.Count > 1 Then
            _grid.Sort(_grid.Columns(1), ListSortDirection.Descending)
        End If
    End Sub
End Class
