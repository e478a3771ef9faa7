Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports Foundation

Namespace E2EE
''' <summary>
''' Fetches the key and salt by POSTing the username on a BackgroundWorker, then passes the result
''' to the caller's callback in RunWorkerCompleted.
''' </summary>
Public Class E2EEWebServiceParameterRetriever
    Implements IE2EEParameterRetriever

    Private ReadOnly _e2EEServletUri As Uri

    Public Sub New(e2EEServletUri As Uri)
        _e2EEServletUri = e2EEServletUri
    End Sub

    ''' <summary>
    ''' The callback is captured by this call's completion handler, so each call reaches its own.
    ''' The username travels to DoWork as the RunWorkerAsync argument. CType of a Nothing result
    ''' yields Nothing, so a failed lookup still reaches the callback.
    ''' </summary>
    Public Sub RetrieveParameters(username As String, callback As Action(Of E2EEParameters)) Implements IE2EEParameterRetriever.RetrieveParameters
        Dim worker As BackgroundWorker = New BackgroundWorker()
        AddHandler worker.DoWork, AddressOf RetrieveParametersAsync
        AddHandler worker.RunWorkerCompleted, Sub(s As Object, e As RunWorkerCompletedEventArgs) callback(CType(e.Result, E2EEParameters))
        worker.RunWorkerAsync(username)
    End Sub

    Private Sub RetrieveParametersAsync(sender As Object, e As DoWorkEventArgs)
        Dim requestBytes As Byte()
        Dim parameters As E2EEParameters
        Dim rsaKey, salt As String
        Dim username As String = CStr(e.Argument)
        rsaKey = Nothing
        salt = Nothing
        Dim request As WebRequest = WebRequest.Create(_e2EEServletUri)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        requestBytes = BuildRequestBytes(username)
        ' ContentLength must be set before GetRequestStream is called, so the body bytes are built
        ' first to know their length.
        request.ContentLength = requestBytes.Length
        Try
            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(requestBytes, 0, requestBytes.Length)
                requestStream.Close()
            End Using
            Using response As WebResponse = request.GetResponse()
                Using responseStream As Stream = response.GetResponseStream()
                    Dim reader As StreamReader = New StreamReader(responseStream)
                    ' The response is read as two lines, key first and salt second. A missing line
                    ' leaves that value Nothing, which later fails validation.
                    rsaKey = reader.ReadLine()
                    salt = reader.ReadLine()
                End Using
            End Using
        Catch ex As Exception
        End Try

        ' An exception is caught above and leaves the unread values Nothing. A network or HTTP error
        ' therefore ends as a failed validation and a Nothing result, not as an exception.
        parameters = New E2EEParameters(rsaKey, salt)
        If parameters.Validate() Then
            e.Result = parameters
        Else
            e.Result = Nothing
            logger.AddLine(logger.MessageType.Exception, "An error occurred during encryption setup.")
        End If
    End Sub

    Private Shared Function BuildRequestBytes(username As String) As Byte()
        Dim encoding As ASCIIEncoding
        ' Example: username "j doe" encodes to the body "username=j+doe", which is 14 bytes.
        ' UrlEncode output is ASCII, so ASCII encoding loses nothing.
        Dim body As String = "username=" + HttpUtility.UrlEncode(username)
        encoding = New ASCIIEncoding()
        Return encoding.GetBytes(body)
    End Function
End Class
End Namespace
