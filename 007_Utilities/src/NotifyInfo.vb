Public Class NotifyInfo
    Public value As UInt32
    Public keepAroundFor As UInt64

    ''' <summary>
    ''' Tests bit number has in value. For example, has = 3 gives mask 8, and the result is True
    ''' only when that bit is set.
    ''' </summary>
    Public Function contains(ByVal has As NotifyFor) As Boolean
        Dim sp As Integer = CInt(Math.Pow(2, has))

        Return (value And sp) = sp
    End Function
End Class
