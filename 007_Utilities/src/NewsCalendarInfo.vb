''' <summary>
''' Describes one news source: its type, source name, url and a separate latesturl, all set by the
''' constructor.
''' </summary>
Public Class NewsCalendarinfo
    Public url As String
    Public source As String
    Public latesturl As String
    Public type As NewsType

    Public Sub New(ByVal t As NewsType, ByVal s As String, ByVal u As String, ByVal latest As String)
        source = s
        url = u
        latesturl = latest
        type = t
    End Sub
End Class
