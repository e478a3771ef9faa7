Imports System.Windows.Forms
Imports Processing.Utils

Namespace Grids.Formatters
    ''' <summary>
    ''' Base for per-cell formatters: each wraps one grid cell and restyles it in UpdateFormatting,
    ''' and SetForeColors gives normal and selected text the same colour so selecting a row keeps
    ''' it.
    ''' </summary>
    Public MustInherit Class CellFormatter
        Protected ReadOnly [Cell] As DataGridViewCell

        Public MustOverride Sub UpdateFormatting()

        Sub New(ByRef cell As DataGridViewCell)
            Me.Cell = cell
        End Sub

        Protected Sub SetForeColors(ByVal newColor As Color)
            Cell.Style.ForeColor = newColor
            Cell.Style.SelectionForeColor = newColor
        End Sub
    End Class
End Namespace
