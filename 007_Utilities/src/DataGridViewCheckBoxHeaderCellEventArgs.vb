''' <summary>
''' Event data that carries one checked state. It stays False after construction until q stores a
''' value, and Checked reads it back.
''' </summary>
Public Class DataGridViewCheckBoxHeaderCellEventArgs
    Inherits EventArgs

    Private _bChecked As Boolean

    Public Sub New()

    End Sub

    Public Sub q(bChecked As Boolean)
        _bChecked = bChecked
    End Sub

    Public ReadOnly Property Checked() As Boolean
        Get
            Return _bChecked
        End Get
    End Property
End Class
