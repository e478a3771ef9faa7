' Checks that a disposed ClientCtrlPresenter can be garbage-collected, so Dispose leaves no
' reference to it that keeps it alive.
Namespace Global.Processing.Tests
    <TestFixture, NonParallelizable>
    Public Class ClientCtrlPresenterTests
        <Test>
        Public Sub ADisposedPresenterIsLetGo()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Dim presenter As WeakReference = DisposedPresenter()
            ' Collect, wait for finalizers, then collect again, so objects held only until
            ' finalization are reclaimed too.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            GC.Collect()
            Assert.That(presenter.IsAlive, [Is].False)
        End Sub

        ''' <summary>
        ''' NoInlining keeps the only strong reference inside this method's frame, so it is gone by
        ''' the time the caller forces collection.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Shared Function DisposedPresenter() As WeakReference
            Dim p As New ClientCtrlPresenter()
            p.Dispose()
            Return New WeakReference(p)
        End Function
    End Class
End Namespace
