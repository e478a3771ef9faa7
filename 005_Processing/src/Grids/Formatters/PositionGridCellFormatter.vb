Imports System.Windows.Forms

Namespace Grids.Formatters
    ''' <summary>
    ''' Base for position-grid formatters, giving them row lookups: each column name is a field
    ''' prefix plus the position grid's name, and the value comes from the cell's owning row.
    ''' </summary>
    Public MustInherit Class PositionGridCellFormatter
        Inherits CellFormatter

        Public Overrides MustOverride Sub UpdateFormatting()

        Sub New(ByRef cell As DataGridViewCell)
            MyBase.New(cell)
        End Sub

        Protected Function GetInstrumentForRow() As String
            Dim positionGridName As String = ClsDisplayGridManager._CURRENCY & GetPositionGridName()
            Dim currencyCell As DataGridViewCell = Cell.OwningRow.Cells(positionGridName)

            Return currencyCell.Value.ToString()
        End Function

        Protected Function GetPositionAmountForRow() As Long
            Dim positionGridName As String = "amount" & GetPositionGridName()
            Dim amountCell As DataGridViewCell = Cell.OwningRow.Cells(positionGridName)

            ' A non-numeric amount falls back to the grid manager's flatness check: a non-flat row
            ' reports 1, so it counts as open and long, and a flat row reports 0.
            If IsNumeric(amountCell.Value) Then
                Return CLng(amountCell.Value)
            ElseIf Not ClsGlobalConfig.GridManager.IsPositionFlat(Cell.OwningRow) Then
                Return 1
            Else
                Return 0
            End If
        End Function

        Protected Shared Function GetPositionGridName() As String
            Return ClsGlobalConfig.GridManager.PositionGrid.Name
        End Function
    End Class
End Namespace
