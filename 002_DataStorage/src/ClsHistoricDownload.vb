Imports System.Net
Imports System.Text
Imports Utilities
Imports Foundation

''' <summary>
''' Downloads historic bars over HTTP from the history address in ClsHistoricInfo, sending its user
''' and password as basic authentication. The reply is the text that ClsDataStorage.ParseText
''' reads: a header line, then one "yyyyMMdd,HHmm,open,low,high,close" line a bar, times in GMT.
''' </summary>
Public Class ClsHistoricDownload
    Private Shared ReadOnly _historicDownloadObject As New ClsHistoricDownload
    Private ReadOnly _running As New List(Of HttpWebRequest)

    Public Shared ReadOnly Property HistoricDownloadObject() As ClsHistoricDownload
        Get
            Return _historicDownloadObject
        End Get
    End Property

    ''' <summary>
    ''' Asks for the bars of base/term between the two GMT times (yyyyMMddHHmm), each bar as long
    ''' as the interval in minutes. Any failure is logged and gives an empty string, which the storage
    ''' treats as a download to retry.
    ''' </summary>
    Public Function GetTickData(ByVal fromDate As Date, ByVal toDate As Date, ByVal base As String, ByVal term As String, ByVal interval As GraphTime) As String
        Dim info As ClsHistoricInfo = ClsHistoricInfo.Instance
        If info.HistoricDownloadUrl Is Nothing Then
            Return String.Empty
        End If
        Dim url As New UriBuilder(info.HistoricDownloadUrl)
        Dim query As String = String.Format(Globalization.CultureInfo.InvariantCulture, "base={0}&term={1}&from={2:yyyyMMddHHmm}&to={3:yyyyMMddHHmm}&interval={4}", _
                                            Uri.EscapeDataString(base), Uri.EscapeDataString(term), fromDate, toDate, IntervalMinutes(interval))
        url.Query = If(url.Query.Length > 1, url.Query.Substring(1) & "&", "") & query
        Dim request As HttpWebRequest = CType(WebRequest.Create(url.Uri), HttpWebRequest)
        If Not String.IsNullOrEmpty(info.HistoricDownloadUsername) Then
            request.Headers(HttpRequestHeader.Authorization) = "Basic " & _
                Convert.ToBase64String(Encoding.UTF8.GetBytes(info.HistoricDownloadUsername & ":" & info.HistoricDownloadPassword))
        End If
        SyncLock _running
            _running.Add(request)
        End SyncLock
        Try
            Using response As WebResponse = request.GetResponse(), reader As New IO.StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd()
            End Using
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Log, "Exception in ClsHistoricDownload/GetTickData: " & url.Uri.ToString() & ": " & ex.Message)
            Return String.Empty
        Finally
            SyncLock _running
                _running.Remove(request)
            End SyncLock
        End Try
    End Function

    ''' <summary>
    ''' The bar length in minutes that the interval asks for; high/low data comes as day bars.
    ''' </summary>
    Private Shared Function IntervalMinutes(ByVal interval As GraphTime) As Integer
        Select Case interval
            Case GraphTime.OneMin
                Return 1
            Case GraphTime.FiveMin
                Return 5
            Case GraphTime.ThirtyMin
                Return 30
            Case GraphTime.OneHour
                Return 60
            Case GraphTime.Weekly
                Return 10080
            Case Else
                Return 1440
        End Select
    End Function

    ''' <summary>
    ''' Stops the downloads that are running; each then returns an empty string.
    ''' </summary>
    Public Sub Abort()
        SyncLock _running
            For Each request As HttpWebRequest In _running
                request.Abort()
            Next
        End SyncLock
    End Sub
End Class
