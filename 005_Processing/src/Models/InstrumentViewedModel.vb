' Holds the list of viewed instrument names and two listener registries, one for single changes
' and one for clearing. Add, Remove and ClearAll update the list first and then call every
' registered listener except the object passed in. No member here takes a lock.
Namespace Global.Models

    Public Delegate Sub ViewChangedDel(ByVal instr As String, ByVal viewed As Boolean)
    Public Delegate Sub ViewClearedDel()

    ''' <summary>
    ''' The instruments the user has chosen to view. Each change is passed to every registered
    ''' listener except the one that made it (obj), which has already shown it.
    ''' </summary>
    Public Class InstrumentViewedModel
        Private ReadOnly _viewed As New List(Of String)
        Private ReadOnly _viewChanged As New Dictionary(Of Object, ViewChangedDel)
        Private ReadOnly _viewCleared As New Dictionary(Of Object, ViewClearedDel)

        Public ReadOnly Property ViewedInstruments() As List(Of String)
            Get
                ' This returns the live list rather than a copy, so changes made through it reach
                ' no listener.
                Return _viewed
            End Get
        End Property

        Public Sub Add(ByVal obj As Object, ByVal instr As String)
            ' The Contains check keeps each name once, but listeners are told even when the name
            ' was already present.
            If Not _viewed.Contains(instr) Then _viewed.Add(instr)
            ViewChanged(obj, instr, True)
        End Sub

        Public Sub Remove(ByVal obj As Object, ByVal instr As String)
            ' Listeners hear viewed=False even when the name was absent and nothing was removed.
            _viewed.Remove(instr)
            ViewChanged(obj, instr, False)
        End Sub

        Public Sub ClearAll(ByVal obj As Object)
            ' Clearing sends no per-instrument ViewChanged calls, so a listener registered only
            ' for view changes is not told.
            _viewed.Clear()
            ' Iterating over a copy lets a callback register or unregister without breaking the
            ' loop.
            For Each registration In _viewCleared.ToList()
                ' IsNot compares references, so only that exact object is skipped. Dictionary keys
                ' cannot be Nothing, so an obj of Nothing notifies everyone.
                If registration.Key IsNot obj Then registration.Value.Invoke()
            Next
        End Sub

        Private Sub ViewChanged(ByVal obj As Object, ByVal instr As String, ByVal viewed As Boolean)
            For Each registration In _viewChanged.ToList()
                If registration.Key IsNot obj Then registration.Value.Invoke(instr, viewed)
            Next
        End Sub

        Public Sub RegisterForViewChange(ByVal obj As Object, ByVal del As ViewChangedDel)
            _viewChanged(obj) = del
        End Sub

        Public Sub UnRegisterForViewChange(ByVal obj As Object)
            _viewChanged.Remove(obj)
        End Sub

        Public Sub RegisterForViewClear(ByVal obj As Object, ByVal del As ViewClearedDel)
            _viewCleared(obj) = del
        End Sub

        Public Sub UnRegisterForViewClear(ByVal obj As Object)
            _viewCleared.Remove(obj)
        End Sub
    End Class

End Namespace
