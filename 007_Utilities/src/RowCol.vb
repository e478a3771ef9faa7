''' <summary>
''' Holds a row and a column number, fixed at construction and exposed only through read-only
''' properties, with no range checks applied.
''' </summary>
Public Class RowCol

    Dim _row As Integer
    Dim _col As Integer

    Public Sub New(ByVal row As Integer, ByVal col As Integer)
        _row = row
        _col = col
    End Sub

    Public ReadOnly Property Column() As Integer
        Get
            Return _col
        End Get
    End Property

    Public ReadOnly Property Row() As Integer
        Get
            Return _row
        End Get
    End Property

End Class
