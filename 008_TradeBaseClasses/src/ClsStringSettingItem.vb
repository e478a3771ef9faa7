Imports System.Windows.Forms

Public Class ClsStringSettingItem
    Inherits ClsSettingItem
    Dim _txtbox As New Windows.Forms.TextBox

    Public Overrides Function Control() As Object
        If _txtbox.IsDisposed Then
            _txtbox = New Windows.Forms.TextBox
            SetControlValue()
        End If
        Return _txtbox

    End Function

    Public Overrides Sub GetControlValue()
        _val = CType(Control(), TextBox).Text
    End Sub

    Public Overrides Sub SetControlValue()
        _txtbox.Text = CStr(_val)
        If Not _editable Then
            _txtbox.Enabled = False
        End If
        ' Selecting all text on entry lets the user overwrite the value by typing. The handler is
        ' detached before being attached, so it stays attached only once.
        RemoveHandler _txtbox.Enter, AddressOf SelectText
        AddHandler _txtbox.Enter, AddressOf SelectText
    End Sub
    Public Sub New(ByVal name As String, ByVal val As Object)
        MyBase.New(name, val)
        ' The box stays empty until Value is set, because the base constructor only stores the
        ' value.
        _txtbox.Width = 150

    End Sub

    Private Sub SelectText(ByVal sender As Object, ByVal e As EventArgs)
        Dim txtbox As TextBox = CType(sender, TextBox)
        txtbox.SelectAll()
    End Sub

End Class
