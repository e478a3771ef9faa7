Namespace Grids.Columns

    ''' <summary>
    ''' The read-only cell of the instrument column in AutoProtectConfigTable: it shows the
    ''' configuration's instrument id as text.
    ''' </summary>
    Public Class AutoProtectOrderInstrumentCell
        Inherits DataGridViewTextBoxCell
    End Class

End Namespace
