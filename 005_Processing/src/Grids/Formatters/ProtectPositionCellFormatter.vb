Imports System.Windows.Forms
Imports Utilities

Namespace Grids.Formatters
    ''' <summary>
    ''' Formats the protect-position button: it always gets the palette's light background and is
    ''' enabled by the shared open-position, live-rate, pending-order and close-all checks.
    ''' </summary>
    Public NotInheritable Class ProtectPositionCellFormatter
        Inherits PositionGridButtonCellFormatter

        Sub New(ByRef cell As DataGridViewCell)
            MyBase.New(cell)
        End Sub

        Public Overrides Sub UpdateFormatting()
            Cell.Style.BackColor = WhiteLabelSupport.Palette.ControlLight
            ButtonCell.Enabled = CalculateButtonEnabledState()
        End Sub
    End Class
End Namespace
