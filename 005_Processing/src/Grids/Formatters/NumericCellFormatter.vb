Imports System.Windows.Forms
Imports Processing.Utils

Namespace Grids.Formatters
    ''' <summary>
    ''' Colours profit and loss cells by sign, judged from the value's text: any minus sign gives
    ''' the negative colour, otherwise the positive one; a cell with no value keeps its colours.
    ''' </summary>
    Public NotInheritable Class NumericCellFormatter
        Inherits CellFormatter

        Sub New(ByRef cell As DataGridViewCell)
            MyBase.New(cell)
        End Sub

        Public Overrides Sub UpdateFormatting()
            If Cell.Value Is Nothing Then Return

            If Cell.Value.ToString.Contains("-") Then
                SetForeColors(ClsGlobalConfig.GridManager.NegativeProfitBlotterColor)
            Else
                SetForeColors(ClsGlobalConfig.GridManager.PositiveProfitBlotterColor)
            End If
        End Sub
    End Class
End Namespace
