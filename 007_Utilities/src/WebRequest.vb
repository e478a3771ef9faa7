Imports System.Net
Imports System.Web

Public Class WebRequestState
    Public state As Object
    Public Request As WebRequest

    Public Sub New(ByVal newRequest As WebRequest, ByVal s As Object)
        Request = newRequest
        state = s
    End Sub
End Class

''' <summary>
''' Each request starts with retryTime set to the local time at which it was created.
''' </summary>
Public Class Request
    Public type As WebRequests
    Public args As Object
    Public retryTime As DateTime
    Public Sub New(ByVal t_type As WebRequests, ByVal t_args As Object)
        type = t_type
        args = t_args
        retryTime = Now()
    End Sub
End Class


Public Class Requester
    Public Enum queueType
        NORMAL
        FAILED
        Prioritized = NORMAL
        FAILQUEUE = FAILED
    End Enum
    Private _request As Request
    Private _abort As Boolean = False

    ''' <summary>
    ''' Counts values written to the one-slot _request buffer but not yet read; the setter waits
    ''' while it is 1 and the getter waits while it is 0, so with one writer and one reader it stays
    ''' at 0 or 1.
    ''' </summary>
    Private _newRequests As Integer
    Private _mutex As New System.Threading.Mutex()
    Private _requests As ArrayList
    Private _failedRequests As New ArrayList()




    Public Sub New()
        ' The getter never hands out this initial ClearRequests value, because _newRequests starts
        ' at 0 and the getter waits for a setter first.
        _request = New Request(WebRequests.ClearRequests, Nothing)
        _abort = False
        _requests = New ArrayList()
    End Sub

    Private Sub StartTimer()

    End Sub

    Public Property Abort() As Boolean
        Get
            Return _abort
        End Get
        Set(ByVal value As Boolean)
            _abort = value
        End Set
    End Property


    ''' <summary>
    ''' Normal requests go to _requests in arrival order, and failed ones go to a separate list
    ''' through a synchronized wrapper, so RemoveFailedRequest and FailedItem work only on the retry
    ''' list.
    ''' </summary>
    Public Sub Add(ByRef req As Request, Optional ByVal queue As queueType = queueType.NORMAL)
        If (queue = queueType.NORMAL) Then
            _requests.Add(req)
        Else
            ArrayList.Synchronized(_failedRequests).Add(req)
        End If
    End Sub

    Public Sub Clear()
        _requests.Clear()
    End Sub

    Public Function Count(Optional ByVal queue As queueType = queueType.NORMAL) As Integer
        If (queue = queueType.NORMAL) Then
            Return _requests.Count
        Else
            Return _failedRequests.Count
        End If
    End Function

    Public Sub RemoveFailedRequest(req As Object)
        ArrayList.Synchronized(_failedRequests).Remove(req)
    End Sub

    Public Function FailedItem(index As Integer, Optional remove As Boolean = False) As Request

        Dim item As Request = CType(_failedRequests(index), Request)
        If remove Then
            ArrayList.Synchronized(_failedRequests).RemoveAt(index)
        End If

        Return item
    End Function

    ''' <summary>
    ''' Reading blocks, polling every 200 ms, until a value has been set, then takes it and marks
    ''' the slot empty; writing blocks until the previous value has been read. Either side returns
    ''' early once Abort is True, with the getter yielding Nothing and the setter dropping its
    ''' value.
    ''' </summary>
    Public Property Request() As Request
        Get
            ' wait for new item to show up in our queue
            While _newRequests = 0
                System.Threading.Thread.Sleep(200)
                If Abort Then
                    Return Nothing
                End If
            End While

            ' wait for mutex so we can read the latest version
            _mutex.WaitOne()
            Dim r As Request = _request
            _newRequests -= 1
            _mutex.ReleaseMutex()

            Return r
        End Get
        Set(ByVal value As Request)
            ' wait for old values to be consumed before we writing in our buffer
            While _newRequests = 1
                System.Threading.Thread.Sleep(200)
                If Abort Then
                    Return
                End If
            End While

            ' wait for mutex so we can write to our buffer w/o interruption
            _mutex.WaitOne()
            _request = value
            _newRequests += 1
            _mutex.ReleaseMutex()
        End Set

    End Property

    ''' <summary>
    ''' Removes and returns the oldest entry of the normal queue; _requests must not be empty, since
    ''' index 0 is read without a check.
    ''' </summary>
    Public Function GetPrioritizedRequest() As Request

        Dim r As Request = CType(_requests(0), Request)
        _requests.RemoveAt(0)
        Return r

    End Function

End Class
