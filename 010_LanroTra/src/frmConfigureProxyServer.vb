Imports LanroTra.My.Resources
Imports Utilities.WhiteLabelSupport

Public Class frmConfigureProxyServer

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The values are written through the same indexed property that the load handler reads
        ' from, with one key for each text box.
        WhiteLabelStringAESEncrypt(DataBaseItem.MARGIN_SERVER_PROXY) = txtBoxWebServer.Text
        WhiteLabelStringAESEncrypt(DataBaseItem.proxyuser) = txtBoxUser.Text
        WhiteLabelStringAESEncrypt(DataBaseItem.proxypassword) = txtBoxPassword.Text

        ' This is raised only after all three values are stored, so a handler that reads them sees
        ' the complete new set.
        RaiseEvent ConfigurationChangedEvent()

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel closes without writing anything, so the stored proxy settings stay as they were.
        Me.Close()
    End Sub

    Private Sub frmConfigureProxyServer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.ActiveControl = Me.txtBoxWebServer
        Me.Text = configureproxyserver

        lblUser.Text = userid
        lblPassword.Text = password
        btnCancel.Text = cancel
        btnOK.Text = ok
        GroupBoxServer.Text = server
        GroupBoxCredentials.Text = credentials
        lblURL.Text = url

        Me.txtBoxWebServer.Text = WhiteLabelStringAESEncrypt(DataBaseItem.MARGIN_SERVER_PROXY)
        txtBoxUser.Text = WhiteLabelStringAESEncrypt(DataBaseItem.proxyuser)
        txtBoxPassword.Text = WhiteLabelStringAESEncrypt(DataBaseItem.proxypassword)

        ' This sets OK from the loaded address, so OK starts disabled when no address is stored.
        ValidateFields()

    End Sub

    Private Sub ValidateFields()
        ' Only the address is required; the user and password may be empty, and a single space
        ' counts as an address.
        If txtBoxWebServer.Text = String.Empty Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub txtBoxWebServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBoxWebServer.TextChanged
        ValidateFields()
    End Sub

    Public Event ConfigurationChangedEvent()

End Class
