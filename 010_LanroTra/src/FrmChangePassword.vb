Imports System.Windows.Forms
Imports OurControls
Imports Utilities
Imports Processing
Imports Foundation
Imports Foundation.logger
Imports System.Text.RegularExpressions

''' <summary>
''' Runs the change-password dialog: OK trims the three password boxes and checks them in
''' ValidatePassWord. Only if every check passes does it disable OK and send the old and new
''' passwords to ClsGlobalConfig.QuickFixEngine.ChangePassword, going through the E2EE encrypter
''' first when Utils.E2EEEnabled is set. The engine answers through two events that the constructor
''' subscribes to and Cleanup unsubscribes from on FormClosed. OnChangePasswordCompleted closes the
''' dialog with OK and raises PasswordChange, while OnChangePasswordCompletedEx shows the failure
''' text and re-enables OK so the user can retry.
''' </summary>
Public Class FrmChangePassword : Inherits BaseForm
    ''' <summary>
    ''' Returns the value that WhiteLabelSupport.WhiteLabelStringAESEncrypt gives for the stored
    ''' user name; the same value is shown in the user name label and compared against the new
    ''' password.
    ''' </summary>
    Private Function UserID() As String
        Return WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.STREAM_ID)
    End Function

    Public Sub New(ByVal oldPassword As String, Optional ByVal reason As String = Nothing)
        InitializeComponent()
        _oldPassword = oldPassword
        InitializeStaticData()
        AddHandler ClsGlobalConfig.QuickFixEngine.ChangePasswordCompleteEvent, AddressOf OnChangePasswordCompleted
        AddHandler ClsGlobalConfig.QuickFixEngine.ChangePasswordCompleteExEvent, AddressOf OnChangePasswordCompletedEx
        ' With two-factor enabled the OTP row stays at column 1, row 4; otherwise both OTP
        ' controls are taken out of the layout so the user never sees them.
        If Utils._2faEnabled Then
            tblPasswordInfoPanel.Controls.Add(txtOTP, 1, 4)
            tblPasswordInfoPanel.Controls.Add(lblOtp, 0, 4)
        Else
            tblPasswordInfoPanel.Controls.Remove(txtOTP)
            tblPasswordInfoPanel.Controls.Remove(lblOtp)
        End If
    End Sub

    Private Sub InitializeStaticData()
        Me.Text = My.Resources.Resources.changepassword
        Me.btnCancel.Text = My.Resources.Resources.cancel
        Me.btnOK.Text = My.Resources.Resources.ok
        Me.lblNewPassword.Text = My.Resources.Resources.newpassword & ":"
        Me.lblOldPassword.Text = My.Resources.Resources.oldpassword & ":"
        Me.lblRetypeNew.Text = My.Resources.Resources.confirmnewpassword & ":"
        Me.lblUserName.Text = My.Resources.Resources.username & ":"
        Me.lblTrimSpaces.Text = "* " & My.Resources.Resources.trimspaces
        Me.TextBoxWarning.Text = "** " & My.Resources.Resources.passwordwarning
        Me.lblOtp.Text = My.Resources.Resources.token
    End Sub

    ''' <summary>
    ''' The boxes are trimmed of spaces only, so a trailing tab survives and is then rejected by the
    ''' pattern in ValidatePassWord.
    ''' </summary>
    Sub ChangePassword(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim confirm As String = txtBoxRetype.Text.Trim(" ".ToCharArray)
        Dim newPassword As String
        Dim oldPWd As String = TxtboxOld.Text.Trim(" ".ToCharArray)

        newPassword = txtBoxNew.Text.Trim(" ".ToCharArray)

        If Not ValidatePassWord(oldPWd, newPassword, confirm) Then Return

        ' OK stays disabled while the request is pending and is enabled again only by the failure
        ' handler, the exception paths or HighlightWarning.
        btnOK.Enabled = False

        If Utils.E2EEEnabled Then
            Dim encrypter As New E2EE.E2EEPasswordEncrypter(UserID())
            ' The encrypter calls ContinuePasswordChange itself with the processed passwords, so
            ' nothing after this line waits for the result.
            encrypter.BeginEncryptPasswordChange(oldPWd, newPassword, AddressOf ContinuePasswordChange)
        Else
            ContinuePasswordChange(oldPWd, newPassword)
        End If
    End Sub

    ''' <summary>
    ''' Receives either the raw trimmed passwords or the values the E2EE encrypter produced, and
    ''' sends them to the engine.
    ''' </summary>
    Private Sub ContinuePasswordChange(ByVal processedOldPassword As String, ByVal processedNewPassword As String)
        If Utils._2faEnabled Then
            ' The one-time code is prepended to the old password, so OTP "123456" with old
            ' password "Abc12345" sends "123456Abc12345".
            processedOldPassword = txtOTP.Text & processedOldPassword
        End If
        ' Kept so the success handler can pass this same processed value to PasswordChange
        ' listeners.
        _NewPassword = processedNewPassword
        ClsGlobalConfig.QuickFixEngine.ChangePassword(processedOldPassword, processedNewPassword)
    End Sub

    ''' <summary>
    ''' Recolours the strength warning using the white-label invalid colour for this popup, passing
    ''' Color.Red's ARGB value along, and re-enables OK.
    ''' </summary>
    Public Sub HighlightWarning()
        Dim red As Integer = Color.Red.ToArgb()
        TextBoxWarning.ForeColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_INVALID_ENTRY, WhiteLabelSupport.WhitelabelSection.changepasspopup, red)
        btnOK.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and reports only the first one that fails: empty new, empty
    ''' confirm, strength pattern, same as old, same as the user ID, confirm mismatch.
    ''' </summary>
    Private Function ValidatePassWord(ByVal oldPassword As String, ByVal newPassword As String, ByVal confirm As String) As Boolean
        Dim ErrorMsg As String = ""
        Dim ErrorTitle As String = ""
        Dim Match As System.Text.RegularExpressions.Match

        ' Requires 8 to 30 characters, at least one digit, one lowercase letter and one uppercase
        ' letter, and no tab or space as the last character. "Secret12" passes, while "secret12"
        ' fails because it has no capital letter.
        Dim myRegEx = "(?=^.{8,30}$)(?=.*\d)(?=.*[a-z])(?=.*[A-Z]).*(?<![\t ])$"

        If newPassword = String.Empty Then
            Utils.HighlightControl(txtBoxNew)
            Utils.Msgbox(My.Resources.Resources.nopasswordentered, MsgBoxStyle.Exclamation, My.Resources.Resources.pleaseretry)
            Return False
        End If

        If confirm = String.Empty Then
            Utils.HighlightControl(txtBoxRetype)
            Interaction.MsgBox(My.Resources.Resources.noconfirmentered, MsgBoxStyle.Exclamation, My.Resources.Resources.pleaseretry)
            Return False
        End If

        Match = Regex.Match(newPassword, myRegEx)
        ' A successful match always spans the whole password of at least 8 characters, so a length
        ' of 0 means the pattern did not match.
        If Match.Length() = 0 Then
            Utils.HighlightControl(txtBoxNew)
            Me.HighlightWarning()
            Return False

        End If
        If newPassword = oldPassword Then
            Utils.HighlightControl(txtBoxNew)
            Utils.HighlightControl(TxtboxOld)
            ' All three boxes are cleared here, unlike the mismatch case below, which keeps the
            ' old password.
            txtBoxNew.Text = String.Empty
            TxtboxOld.Text = String.Empty
            txtBoxRetype.Text = String.Empty
            Utils.Msgbox(My.Resources.Resources.oldnewpasswordsame, MsgBoxStyle.Exclamation, My.Resources.Resources.pleaseretry)
            Return False
        End If

        ' The comparison ignores case under the current culture, so the new password fails whether
        ' it matches the user ID in upper or lower case.
        If String.Equals(newPassword, UserID(), System.StringComparison.CurrentCultureIgnoreCase) Then
            Utils.HighlightControl(txtBoxNew)
            Utils.HighlightControl(TxtboxOld)
            Utils.Msgbox(My.Resources.Resources.passwordsameasuser, MsgBoxStyle.Exclamation, My.Resources.Resources.pleaseretry)
            Return False
        End If

        If newPassword = confirm Then
            Utils.ValidateControl(TxtboxOld)
            Utils.ValidateControl(txtBoxNew)
            Utils.ValidateControl(txtBoxRetype)
            Return True
        Else
            Utils.ValidateControl(TxtboxOld)
            ErrorMsg = My.Resources.Resources.errormsgpasswordmismatch
            Utils.HighlightControl(txtBoxNew)
            Utils.HighlightControl(txtBoxRetype)
            txtBoxNew.Text = String.Empty
            txtBoxRetype.Text = String.Empty
            ErrorTitle = My.Resources.Resources.passwordmismatch
            Interaction.MsgBox(ErrorMsg, MsgBoxStyle.Exclamation, ErrorTitle)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Entering a box clears any highlight an earlier failed validation left on it.
    ''' </summary>
    Private Sub ValidateMe(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtboxOld.Enter
        Utils.ValidateControl(TxtboxOld)
    End Sub
    Private Sub ValidateMe2(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBoxNew.Enter
        Utils.ValidateControl(txtBoxNew)
    End Sub
    Private Sub ValidateMe3(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBoxRetype.Enter
        Utils.ValidateControl(txtBoxRetype)
    End Sub

    Sub Cancel(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel

        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles the engine's failure event. When called off the UI thread it re-invokes itself
    ''' synchronously through ClsGlobalConfig.DelegateForm and does its work on that second pass.
    ''' </summary>
    Public Sub OnChangePasswordCompletedEx(ByVal result As String)
        Try
            If ClsGlobalConfig.DelegateForm.InvokeRequired Then
                Dim d As New OnChangePasswordCompletedExDel(AddressOf OnChangePasswordCompletedEx)
                ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {result})
            Else
                Utils.Msgbox(result, MsgBoxStyle.OkOnly, My.Resources.Resources.unabletochangepassword)
                btnOK.Enabled = True
            End If
        Catch ex As Exception
            ' If showing the failure throws, the three boxes are cleared and OK re-enabled, so the
            ' form can still be used.
            btnOK.Enabled = True
            TxtboxOld.Text = String.Empty
            txtBoxNew.Text = String.Empty
            txtBoxRetype.Text = String.Empty
            AddLine(MessageType.Exception, "Exception in frmChangePassword/onChangePasswordCompletedEx: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Private Delegate Sub OnChangePasswordCompletedExDel(ByVal ex As String)

    ''' <summary>
    ''' Unsubscribes both engine handlers when the form closes, so the engine stops calling into
    ''' this form afterwards.
    ''' </summary>
    Private Sub Cleanup(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler ClsGlobalConfig.QuickFixEngine.ChangePasswordCompleteEvent, AddressOf OnChangePasswordCompleted
        RemoveHandler ClsGlobalConfig.QuickFixEngine.ChangePasswordCompleteExEvent, AddressOf OnChangePasswordCompletedEx
    End Sub

    ''' <summary>
    ''' Handles the engine's success event; intUserStatus and result are only carried through the
    ''' re-invoke and are not otherwise read.
    ''' </summary>
    Public Sub OnChangePasswordCompleted(ByVal intUserStatus As Integer, ByVal result As String)
        Try
            If ClsGlobalConfig.DelegateForm.InvokeRequired Then
                Dim d As New OnChangePasswordCompletedDel(AddressOf OnChangePasswordCompleted)
                ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {intUserStatus, result})
            Else
                Utils.Msgbox(My.Resources.Resources.passwordchangesuccess, MsgBoxStyle.OkOnly)
                ' Listeners receive the value stored in ContinuePasswordChange, which is the
                ' encrypted form when E2EE is on.
                RaiseEvent PasswordChange(_NewPassword)
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()

            End If
        Catch ex As Exception
            btnOK.Enabled = True
            TxtboxOld.Text = String.Empty
            txtBoxNew.Text = String.Empty
            txtBoxRetype.Text = String.Empty
            AddLine(MessageType.Exception, "Exception in frmChangePassword/onChangePasswordCompleted: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Private Delegate Sub OnChangePasswordCompletedDel(ByVal intUserStatus As Integer, ByVal hubbname As String)
    Private _NewPassword As String, _oldPassword As String
    ''' <summary>
    ''' Keeps the warning box blending into the form and moves TableLayoutPanel1 to 5 pixels above
    ''' the cancel button's height plus the border, measured up from the form's bottom edge.
    ''' </summary>
    Private Sub frmChangePassword_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        lblActualUserName.Text = UserID()
        TextBoxWarning.BackColor = Me.BackColor
        TableLayoutPanel1.Location = New Point(TableLayoutPanel1.Location.X, Me.Height - btnCancel.Height - BorderSize.Height - 5)
    End Sub

    Private _user As User

#Region " Password Changed Events "
    Public Event PasswordChangeFailed(ByVal reason As String)
    Public Event PasswordChange(ByVal newPassword As String)
#End Region
End Class
