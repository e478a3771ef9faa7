''' <summary>
''' Pairs two untyped result objects with a news type. The constructor sets only the two results, so
''' type keeps its default until assigned.
''' </summary>
Public Class NewsCalendarObject
    Public type As NewsType
    Public _results1 As Object
    Public _results2 As Object

    Public Sub New(ByVal resultList1 As Object, ByVal resultList2 As Object)
        _results1 = resultList1
        _results2 = resultList2
    End Sub
End Class
