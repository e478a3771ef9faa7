Public Class AlertLableCtrl
    Implements Views.IAlertable

    ''' <summary>
    ''' Hands out the error icon label, hidden by default, as Object, so callers cast it before
    ''' making it visible.
    ''' </summary>
    Public ReadOnly Property AlertLabel() As Object Implements Views.IAlertable.AlertLabel
        Get
            Return lblError
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the warning label's text directly, so its designer default shows until a
    ''' caller sets it.
    ''' </summary>
    Public Property Warning() As String
        Get
            Return lblWarning.Text
        End Get
        Set(ByVal value As String)
            lblWarning.Text = value
        End Set
    End Property

    Public Sub ValidateControl() Implements Views.IAlertable.ValidateControl

    End Sub

End Class
