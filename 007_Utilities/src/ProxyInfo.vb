''' <summary>
''' Holds a margin server, user and password exactly as passed to the constructor, in public
''' writable fields.
''' </summary>
Public Class ProxyInfo
    Public marginserver As String
    Public password As String
    Public user As String

    Public Sub New(ByVal server As String, ByVal u As String, ByVal p As String)
        marginserver = server
        user = u
        password = p
    End Sub
End Class
