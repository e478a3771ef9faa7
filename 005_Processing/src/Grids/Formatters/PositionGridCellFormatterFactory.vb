Imports System.Windows.Forms

Namespace Grids.Formatters
    ''' <summary>
    ''' Hands out formatters for position-grid cells, creating one per cell on the first request and
    ''' caching it in a shared dictionary so later calls reuse it. The formatter type is chosen by
    ''' column name, a field prefix followed by the position grid's name.
    ''' GetDependentFormattersForCell returns the changed cell's formatter and, for the amount or
    ''' unrealized-term column, also those of the same row's close and protect buttons, whose
    ''' enabled state depends on those values.
    ''' </summary>
    Public NotInheritable Class PositionGridCellFormatterFactory
        ''' <summary>
        ''' Keyed by cell instance; an entry is added on a cell's first request and returned on
        ''' every later one while the cell stays in a grid. Entries for cells no longer in a grid
        ''' are dropped before a new entry is added.
        ''' </summary>
        Private Shared ReadOnly Formatters As New Dictionary(Of DataGridViewCell, CellFormatter)

        Public Shared Function GetDependentFormattersForCell(ByVal cell As DataGridViewCell) As List(Of CellFormatter)
            Dim ret As New List(Of CellFormatter)
            ' The list can contain Nothing: a column with no formatter maps to Nothing, and that
            ' result is cached too.
            ret.Add(GetFormatterForCell(cell))

            'These columns affect the capability of the corresponding Close and Protect position cells, so they're added turnkey
            If cell.OwningColumn.Name = ClsDisplayGridManager._UNREALIZEDTERM & PositionGridName() OrElse cell.OwningColumn.Name = "amount" & PositionGridName() Then
                ret.Add(GetFormatterForCell(CorrespondingClosePositionCell(cell)))
                ret.Add(GetFormatterForCell(CorrespondingProtectPositionCell(cell)))
            End If

            Return ret
        End Function

        Private Shared Function GetFormatterForCell(ByVal cell As DataGridViewCell) As CellFormatter
            If Not Formatters.ContainsKey(cell) Then
                RemoveDetachedCells()
                Formatters(cell) = GetNewFormatterForCell(cell)
            End If

            Return Formatters(cell)
        End Function

        Private Shared Sub RemoveDetachedCells()
            Dim detached As New List(Of DataGridViewCell)
            For Each key As DataGridViewCell In Formatters.Keys
                If key.DataGridView Is Nothing Then detached.Add(key)
            Next
            For Each key As DataGridViewCell In detached
                Formatters.Remove(key)
            Next
        End Sub

        Private Shared Function GetNewFormatterForCell(ByVal cell As DataGridViewCell) As CellFormatter
            ' Names are compared whole, e.g. the amount column of a grid named X is "amountX".
            Select Case cell.OwningColumn.Name
                Case "amount" & PositionGridName()
                    Return New PositionAmountCellFormatter(cell)

                Case ClsDisplayGridManager._VWAP & PositionGridName(), _
                    ClsDisplayGridManager._TAKEPROFITRATE & PositionGridName(), _
                    ClsDisplayGridManager._STOPLOSSRATE & PositionGridName()
                    Return New PositionRateCellFormatter(cell)

                Case ClsDisplayGridManager._PROTECTPOSITION & PositionGridName()
                    Return New ProtectPositionCellFormatter(cell)

                Case ClsDisplayGridManager._CLOSEPOSITION & PositionGridName()
                    Return New ClosePositionCellFormatter(cell)

                Case ClsDisplayGridManager._UNREALIZEDTERM & PositionGridName(), _
                    ClsDisplayGridManager._UNREALIZEDHOME & PositionGridName(), _
                    ClsDisplayGridManager._UNREALIZEDHOMEPIP & PositionGridName(), _
                    ClsDisplayGridManager._PROFITLOSSHOME & PositionGridName(), _
                    ClsDisplayGridManager._PROFITLOSS & PositionGridName()
                    Return New NumericCellFormatter(cell)

                Case Else
                    ' Unlisted columns get no formatter.
                    Return Nothing
            End Select
        End Function

        Private Shared Function CorrespondingClosePositionCell(ByVal cell As DataGridViewCell) As DataGridViewCell
            Return cell.OwningRow.Cells(ClsDisplayGridManager._CLOSEPOSITION & PositionGridName)
        End Function

        Private Shared Function CorrespondingProtectPositionCell(ByVal cell As DataGridViewCell) As DataGridViewCell
            Return cell.OwningRow.Cells(ClsDisplayGridManager._PROTECTPOSITION & PositionGridName)
        End Function

        Private Shared Function PositionGridName() As String
            Return ClsGlobalConfig.GridManager.PositionGrid.Name
        End Function
    End Class
End Namespace
