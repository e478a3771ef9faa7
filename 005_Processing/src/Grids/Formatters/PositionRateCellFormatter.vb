Imports System.Windows.Forms

Namespace Grids.Formatters
    ''' <summary>
    ''' Rate cells get a display format for their instrument once, at construction; UpdateFormatting
    ''' does nothing, so later refreshes keep that format.
    ''' </summary>
    Public NotInheritable Class PositionRateCellFormatter
        Inherits PositionGridCellFormatter

        Sub New(ByRef cell As DataGridViewCell)
            MyBase.New(cell)

            Cell.Style.Format = ClsGlobalConfig.GetFormatString(GetInstrumentForRow, 8)
        End Sub

        Public Overrides Sub UpdateFormatting()
        End Sub
    End Class
End Namespace
