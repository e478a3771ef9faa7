Namespace Global.Models

    ''' <summary>
    ''' The kinds of notification the connection publishes. NewsCalendar is the name the calendar
    ''' page's presenter registers under, so it stands for the calendar notification.
    ''' </summary>
    Public Enum NotificationType
        News
        Calendar
        NewsCalendar = Calendar
    End Enum

    ''' <summary>
    ''' One published notification: its kind and its content (a NewsCalendarObject).
    ''' </summary>
    Public Class NotificationObject
        Public notifyType As NotificationType
        Public info As Object
    End Class

    Public Delegate Sub NotificationDel(ByVal notification As NotificationObject)

    ''' <summary>
    ''' Hands each notification to the callbacks registered for its kind, on the caller's thread.
    ''' </summary>
    Public Class NotificationModel
        Private ReadOnly _registrations As New List(Of KeyValuePair(Of NotificationType, NotificationDel))

        Public Sub RegisterForNotification(ByVal obj As Object, ByVal type As NotificationType, ByVal del As NotificationDel)
            SyncLock _registrations
                _registrations.Add(New KeyValuePair(Of NotificationType, NotificationDel)(type, del))
            End SyncLock
        End Sub

        Public Sub NotificationReceived(ByVal notification As NotificationObject)
            Dim targets As List(Of KeyValuePair(Of NotificationType, NotificationDel))
            SyncLock _registrations
                targets = New List(Of KeyValuePair(Of NotificationType, NotificationDel))(_registrations)
            End SyncLock
            For Each registration In targets
                If registration.Key = notification.notifyType Then registration.Value.Invoke(notification)
            Next
        End Sub
    End Class

End Namespace
