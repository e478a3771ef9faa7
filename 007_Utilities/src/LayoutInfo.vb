Public Class LayoutInfo
    Public layoutID As Integer
    Public activeCurrency As String
    ''' <summary>
    ''' Created empty with each LayoutInfo; displayedCurrencies is not created here.
    ''' </summary>
    Public chartInfo As New ArrayList
    Public displayedCurrencies As List(Of String)
End Class
