Imports Foundation

''' <summary>
''' Contains information for a particular chart
''' </summary>
Public Class ChartInfo
    Public name As String
    Public active As Boolean
    Public interval As Integer
    Public type As TimeIncrement
    Public templatestring As String
    Public zoomLevel As Integer
    Public templateidentifier As Object
    Public cursortype As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets every field except templatestring. Callers that leave out z get zoom level 0, and the
    ''' parameterless constructor leaves all fields at their defaults so they can be set one by one.
    ''' </summary>
    Public Sub New(ByVal n As String, ByVal a As Boolean, ByVal i As Integer, ByVal t As TimeIncrement, ByVal templateid As Object, ByVal cursor As Integer, Optional ByVal z As Integer = 0)
        name = n
        active = a
        interval = i
        type = t
        templateidentifier = templateid
        zoomLevel = z
        cursortype = cursor
    End Sub

End Class
