Imports System.Text.RegularExpressions
''' <summary>
''' Lets the user confirm or change the email address used for trade notifications, validates it on
''' OK and sends it with the user ID to the server in a setUserDetails request. Email is the
''' committed address shown in a label, and UpdatedEmail is the editable text box. Apply copies the
''' text box into Email, whose setter re-checks the checkbox before the request is built.
''' CheckChanged keeps the email controls enabled only while the checkbox is ticked. UserID and
''' Email should be set after Load runs, because Load clears the email label.
''' </summary>
Public Class frmTradeAlert

    Public Property Email() As String
        Get
            Return lblEmailToSendTo.Item.Text
        End Get
        Set(ByVal value As String)
            ' An empty or null value unticks the checkbox, so that address is treated as switched
            ' off.
            lblEmailToSendTo.SizeToContent = False
            lblEmailToSendTo.Item.Text = value
            lblEmailToSendTo.SizeToContent = True
            If String.IsNullOrEmpty(value) Then
                cbxSendToEmail.Checked = False
            Else
                cbxSendToEmail.Checked = True
            End If

            ' Called directly because CheckedChanged does not fire when Checked already held this
            ' value.
            CheckChanged()

        End Set
    End Property
    Public Property UpdatedEmail() As String
        Get
            Return textBoxUpdateEmail.Text
        End Get
        Set(ByVal value As String)
            textBoxUpdateEmail.Text = value
        End Set
    End Property
    Public Property UpdatedMobile() As String
        Get
            Return textBoxUpdateMobile.Text
        End Get
        Set(ByVal value As String)
            textBoxUpdateMobile.Text = value
        End Set
    End Property

    Public Property Mobile() As String
        Get
            Return lblMobileToSendTo.Text
        End Get
        Set(ByVal value As String)
            lblMobileToSendTo.Text = value
        End Set
    End Property
    ''' <summary>
    ''' The only use is as the userID of the request that Apply sends.
    ''' </summary>
    Dim _userID As String
    Public WriteOnly Property UserID() As String
        Set(ByVal value As String)
            _userID = value
        End Set
    End Property

    Private Sub Apply()
        ' Goes through the Email setter, so an empty text box unticks the checkbox and leaves
        ' notificationEmail unset.
        Email = UpdatedEmail
        lblMobileToSendTo.Item.Text = textBoxUpdateMobile.Text
        Dim setUserDetailsRequest As New Utilities.setUserDetailsRequest
        setUserDetailsRequest.userID = _userID
        setUserDetailsRequest.notificationDetails = New Utilities.NotificationDetails
        If Not String.IsNullOrEmpty(Email) AndAlso cbxSendToEmail.Checked Then
            setUserDetailsRequest.notificationDetails.notificationEmail = Email
        End If
        If Not String.IsNullOrEmpty(Mobile) AndAlso lblMobileToSendTo.Visible Then
            ' Trim removes plus signs at both ends, so "+10001112222" is sent as "10001112222".
            ' This branch runs only while lblMobileToSendTo is visible.
            setUserDetailsRequest.notificationDetails.notificationSmsNo = Mobile.Trim("+"c)
        End If

        ' The request is sent even when neither field was filled in, carrying empty notification
        ' details.
        ClsGlobalConfig.Connection.MakeWebRequest(Utilities.WebRequests.setUserDetails, setUserDetailsRequest)
    End Sub


    Private Sub NButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        textBoxUpdateEmail.Text = ""
    End Sub

    Private Function ValidateEmail() As Boolean
        Dim emailMatch As Match
        If cbxSendToEmail.Checked Then
            Dim pattern As String = "\A[a-z0-9!#$%&'*+/=?^_`{|}~-]+(?:\.[a-z0-9!#$%&'*+/=?^_`{|}~-]+)*@(?:[a-z0-9](?:[a-z0-9-]*[a-z0-9])?\.)+[a-z0-9](?:[a-z0-9-]*[a-z0-9])?\z"
            emailMatch = Regex.Match(UpdatedEmail, pattern, RegexOptions.IgnoreCase)
            ' A length of zero means the whole text is not an address. When the checkbox is not
            ' ticked, this check is skipped and the result is True.
            If emailMatch.Length = 0 Then
                Utilities.Utils.Msgbox(My.Resources.Resources.invalidemailormobile, MsgBoxStyle.OkOnly, My.Resources.Resources.invalidemailormobiletitle, "", Nothing)
                Return False
            End If
        End If
        Return True
    End Function
    Private Sub NButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NButtonOK.Click

        ' If validation fails, the message box is shown and the form stays open with nothing sent.
        If ValidateEmail() Then
            Apply()
            Me.Close()
        End If

    End Sub

    Private Sub NButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NButtonCancel.Click
        Me.Close()
    End Sub


    Private Sub textBoxUpdateMobile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textBoxUpdateMobile.TextChanged
        ' Setting Text to empty raises this event once more, with no further change. The box
        ' therefore stays empty, and Apply copies an empty mobile number.
        Me.textBoxUpdateMobile.Text = ""
    End Sub


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Private Sub InitializeStaticData()

        ' Replaces the designer's placeholder texts with resource strings each time the form
        ' loads.
        Me.lblDisclaimer.Text = My.Resources.Resources.notificationdisclaimer
        Me.NGroupBox1.Text = My.Resources.Resources.disclaimer

        Me.cbxSendToEmail.Text = My.Resources.Resources.sendtoemail
        Me.lblUpdateEmail.Item.Text = My.Resources.Resources.updateemailaddress
        Me.lblCustomizeDelivery.Item.Text = My.Resources.Resources.customizedelivery
        Me.lblEnableNotification.Item.Text = My.Resources.Resources.enabledelivery
        Me.lblPressCancel.Item.Text = My.Resources.Resources.noaction
        Me.lblDeliveryVia.Item.Text = My.Resources.Resources.deliveryvia

        Me.NButtonCancel.Text = My.Resources.Resources.cancel
        Me.NButtonOK.Text = My.Resources.Resources.ok
        Me.Text = My.Resources.Resources.tradenotifcations

    End Sub
    Private Sub frmTradeAlert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitializeStaticData()
        Me.cbxDeliveryVia.Items.Clear()
        Me.cbxDeliveryVia.Items.Add(My.Resources.Resources.plaintext)
        Me.cbxDeliveryVia.Items.Add(My.Resources.Resources.html)
        cbxDeliveryVia.SelectedItem = My.Resources.Resources.plaintext
        ' Clears any address assigned before Load ran, but leaves the checkbox state as it was.
        lblEmailToSendTo.Item.Text = ""
    End Sub
    Private Sub CheckChanged()
        lblEmailToSendTo.Enabled = cbxSendToEmail.Checked
        textBoxUpdateEmail.Enabled = cbxSendToEmail.Checked
        cbxDeliveryVia.Enabled = cbxSendToEmail.Checked

    End Sub
    Private Sub cbxSendToEmail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSendToEmail.CheckedChanged
        CheckChanged()

    End Sub
End Class
