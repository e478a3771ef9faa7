Imports System.Windows.Forms

Namespace Grids.Formatters
    ''' <summary>
    ''' Colours a position's amount cell: flat or long rows use the long-position colour and short
    ''' rows the short colour, with the amount read through the base class's row lookup.
    ''' </summary>
    Public NotInheritable Class PositionAmountCellFormatter
        Inherits PositionGridCellFormatter

        Sub New(ByRef cell As DataGridViewCell)
            MyBase.New(cell)
        End Sub

        Public Overrides Sub UpdateFormatting()
            ' A flat row (amount 0) takes the long colour; only a negative amount such as -5000
            ' reaches the short branch.
            If PositionIsClosed() OrElse PositionIsLong() Then
                SetForeColors(ClsGlobalConfig.GridManager.LongPositionBlotterColor)
            Else
                SetForeColors(ClsGlobalConfig.GridManager.ShortPositionBlotterColor)
            End If
        End Sub

        Private Function PositionIsClosed() As Boolean
            Return GetPositionAmountForRow() = 0
        End Function

        Private Function PositionIsLong() As Boolean
            Return GetPositionAmountForRow() > 0
        End Function
    End Class
End Namespace
