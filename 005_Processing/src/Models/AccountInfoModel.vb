' Keeps two listener registries, one for balance changes and one for enabled-state changes, each
' keyed by the listener object and guarded by a lock on its own dictionary. BalanceChanged and
' UserEnabled copy the callbacks while holding the lock and call them after releasing it, so a
' callback can register or unregister without blocking on that lock or disturbing the loop.
Namespace Global.Models

    Public Delegate Sub BalanceChangedDel(ByVal c As Object)
    Public Delegate Sub EnableUserDel(ByVal c As Object)

    ''' <summary>
    ''' Tells the registered listeners, one callback per listener, that a client's balance or
    ''' enabled state changed.
    ''' </summary>
    Public Class AccountInfoModel
        ''' <summary>
        ''' Each listener object holds at most one callback here, because registering again under
        ''' the same key replaces the earlier delegate.
        ''' </summary>
        Private ReadOnly _balanceChanged As New Dictionary(Of Object, BalanceChangedDel)
        Private ReadOnly _userEnabled As New Dictionary(Of Object, EnableUserDel)

        Public Sub RegisterForBalanceChanged(ByVal obj As Object, ByVal del As BalanceChangedDel)
            SyncLock _balanceChanged
                ' Indexer assignment overwrites an existing key instead of throwing as
                ' Dictionary.Add would.
                _balanceChanged(obj) = del
            End SyncLock
        End Sub

        Public Sub UnRegisterForBalanceChanged(ByVal obj As Object)
            SyncLock _balanceChanged
                ' Removing a key that is not registered returns False without throwing, so
                ' unregistering twice does no harm.
                _balanceChanged.Remove(obj)
            End SyncLock
        End Sub

        Public Sub RegisterForEnabledUser(ByVal obj As Object, ByVal del As EnableUserDel)
            SyncLock _userEnabled
                _userEnabled(obj) = del
            End SyncLock
        End Sub

        Public Sub UnRegisterForEnabledUser(ByVal obj As Object)
            SyncLock _userEnabled
                _userEnabled.Remove(obj)
            End SyncLock
        End Sub

        Public Sub BalanceChanged(ByVal c As Object)
            Dim targets As List(Of BalanceChangedDel)
            SyncLock _balanceChanged
                ' A listener removed after this copy is taken still receives the current call.
                targets = _balanceChanged.Values.ToList()
            End SyncLock
            For Each del As BalanceChangedDel In targets
                ' If a callback throws, the exception leaves this method and the remaining
                ' callbacks in the copy are not called.
                del(c)
            Next
        End Sub

        Public Sub UserEnabled(ByVal c As Object)
            Dim targets As List(Of EnableUserDel)
            SyncLock _userEnabled
                targets = _userEnabled.Values.ToList()
            End SyncLock
            For Each del As EnableUserDel In targets
                del(c)
            Next
        End Sub
    End Class

End Namespace
