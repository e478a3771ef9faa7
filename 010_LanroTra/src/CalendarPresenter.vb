Imports System
Imports System.Windows.Forms
Imports Models
Imports Utilities
Imports Views
Imports Processing

Public Class CalendarPresenter
    Implements IPresenter
    ''' <summary>
    ''' Last content shown; because it starts empty, the first non-empty notification always reaches
    ''' the browser.
    ''' </summary>
    Private _oldHtmlCalendarStr As String = String.Empty
    Private _wbrCalendar As System.Windows.Forms.WebBrowser
    Private Delegate Sub ReceivedCalendarDel(ByVal html As String)
    Private Sub ProcessCalendar(ByVal html As String)
        ' Off the UI thread, the method re-queues itself on DelegateForm through BeginInvoke
        ' without waiting, so the Else branch runs later on the UI thread.
        If (ClsGlobalConfig.DelegateForm.InvokeRequired) Then
            Dim d As New ReceivedCalendarDel(AddressOf ProcessCalendar)
            ClsGlobalConfig.DelegateForm.BeginInvoke(d, New Object() {html})
        Else
            ' Unchanged content skips the DocumentText assignment, so the page is not reloaded.
            If (_oldHtmlCalendarStr <> html) Then
                _wbrCalendar.DocumentText = html
            End If
            _oldHtmlCalendarStr = html
        End If
    End Sub

    Public Sub Dispose() Implements Views.IPresenter.Dispose
    End Sub

    Private Sub ProcessCalendarEvent(ByVal no As NotificationObject)
        ' Expects info to hold a NewsCalendarObject whose _results1 carries the page content.
        Dim tempStr As String = CStr(CType(no.info, NewsCalendarObject)._results1)

        ProcessCalendar(tempStr)
    End Sub

    Public Sub New(ByVal wbr As WebBrowser)
        MyBase.New()
        _wbrCalendar = wbr
        ' Registration follows the field assignment, so _wbrCalendar is set before any
        ' notification can use it.
        ClsGlobalConfig.NotificationModel.RegisterForNotification(Me, NotificationType.NewsCalendar, AddressOf ProcessCalendarEvent)
    End Sub
End Class
