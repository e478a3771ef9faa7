''' <summary>
''' The program's message box: title, body (with the note txt below it when given) and the buttons
''' that the MsgBoxStyle asks for, each list item on a line of its own. ShowDialog returns the
''' button pressed; a message shown with Show closes on its button too. item (the setting that
''' the message is about) and isMoneyManager are taken as the callers pass them.
''' </summary>
Public Class frmMessage
    Inherits Form

    Public Sub New(ByVal title As String, ByVal body As String, ByVal type As MsgBoxStyle,
                   Optional ByVal txt As String = "",
                   Optional ByVal item As WhiteLabelSupport.DataBaseItem = WhiteLabelSupport.DataBaseItem.CURRENT_LAYOUT,
                   Optional ByVal isMoneyManager As Boolean = False)
        Text = title
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MinimizeBox = False
        MaximizeBox = False
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim layout As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(12)}
        Dim message As String = If(body, String.Empty).Replace("<b>", "").Replace("</b>", "").Replace("<br>", vbNewLine).Replace("<li>", "").Replace("</li>", vbNewLine).TrimEnd()
        If Not String.IsNullOrEmpty(txt) Then message &= vbNewLine & vbNewLine & txt
        layout.Controls.Add(New Label With {.Text = message, .AutoSize = True, .MaximumSize = New Size(420, 0)})
        Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .AutoSize = True, .Anchor = AnchorStyles.Right}
        For Each result As DialogResult In ButtonsFor(type)
            Dim button As New Button With {.Text = result.ToString(), .DialogResult = result}
            AddHandler button.Click, AddressOf ButtonClicked
            buttons.Controls.Add(button)
            If AcceptButton Is Nothing Then AcceptButton = button
        Next
        layout.Controls.Add(buttons)
        Controls.Add(layout)
    End Sub

    ''' <summary>
    ''' The button's DialogResult closes a modal message; a modeless one is closed here.
    ''' </summary>
    Private Sub ButtonClicked(ByVal sender As Object, ByVal e As EventArgs)
        If Not Modal Then Close()
    End Sub

    Private Shared Function ButtonsFor(ByVal type As MsgBoxStyle) As DialogResult()
        Select Case type And &HF
            Case MsgBoxStyle.OkCancel : Return {DialogResult.Cancel, DialogResult.OK}
            Case MsgBoxStyle.AbortRetryIgnore : Return {DialogResult.Ignore, DialogResult.Retry, DialogResult.Abort}
            Case MsgBoxStyle.YesNoCancel : Return {DialogResult.Cancel, DialogResult.No, DialogResult.Yes}
            Case MsgBoxStyle.YesNo : Return {DialogResult.No, DialogResult.Yes}
            Case MsgBoxStyle.RetryCancel : Return {DialogResult.Cancel, DialogResult.Retry}
            Case Else : Return {DialogResult.OK}
        End Select
    End Function
End Class
