<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigureProxyServer
    Inherits Utilities.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfigureProxyServer))
        Me.GroupBoxServer = New Nevron.UI.WinForm.Controls.NGroupBox
        Me.txtBoxWebServer = New Nevron.UI.WinForm.Controls.NTextBox
        Me.lblURL = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.btnCancel = New Nevron.UI.WinForm.Controls.NButton
        Me.btnOK = New Nevron.UI.WinForm.Controls.NButton
        Me.GroupBoxCredentials = New Nevron.UI.WinForm.Controls.NGroupBox
        Me.txtBoxPassword = New Nevron.UI.WinForm.Controls.NTextBox
        Me.lblPassword = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.txtBoxUser = New Nevron.UI.WinForm.Controls.NTextBox
        Me.lblUser = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.GroupBoxServer.SuspendLayout()
        CType(Me.lblURL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCredentials.SuspendLayout()
        CType(Me.lblPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxServer
        '
        Me.GroupBoxServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxServer.Controls.Add(Me.txtBoxWebServer)
        Me.GroupBoxServer.Controls.Add(Me.lblURL)
        Me.GroupBoxServer.Location = New System.Drawing.Point(1, 3)
        Me.GroupBoxServer.Name = "GroupBoxServer"
        Me.GroupBoxServer.Size = New System.Drawing.Size(290, 45)
        Me.GroupBoxServer.TabIndex = 19
        Me.GroupBoxServer.TabStop = False
        Me.GroupBoxServer.Text = "Servers"
        '
        'txtBoxWebServer
        '
        Me.txtBoxWebServer.Location = New System.Drawing.Point(38, 18)
        Me.txtBoxWebServer.Name = "txtBoxWebServer"
        Me.txtBoxWebServer.Size = New System.Drawing.Size(249, 18)
        Me.txtBoxWebServer.TabIndex = 0
        '
        'lblURL
        '
        Me.lblURL.FillInfo.Draw = False
        Me.lblURL.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.lblURL.Location = New System.Drawing.Point(5, 19)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.ShadowInfo.Draw = False
        Me.lblURL.Size = New System.Drawing.Size(29, 17)
        Me.lblURL.StrokeInfo.Draw = False
        Me.lblURL.TabIndex = 17
        Me.lblURL.TabStop = False
        Me.lblURL.Text = "URL:"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(148, 162)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 22)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.Location = New System.Drawing.Point(67, 162)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 22)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'GroupBoxCredentials
        '
        Me.GroupBoxCredentials.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxCredentials.Controls.Add(Me.txtBoxPassword)
        Me.GroupBoxCredentials.Controls.Add(Me.lblPassword)
        Me.GroupBoxCredentials.Controls.Add(Me.txtBoxUser)
        Me.GroupBoxCredentials.Controls.Add(Me.lblUser)
        Me.GroupBoxCredentials.Location = New System.Drawing.Point(1, 54)
        Me.GroupBoxCredentials.Name = "GroupBoxCredentials"
        Me.GroupBoxCredentials.Size = New System.Drawing.Size(290, 69)
        Me.GroupBoxCredentials.TabIndex = 22
        Me.GroupBoxCredentials.TabStop = False
        Me.GroupBoxCredentials.Text = "Credentials"
        '
        'txtBoxPassword
        '
        Me.txtBoxPassword.Location = New System.Drawing.Point(77, 42)
        Me.txtBoxPassword.Name = "txtBoxPassword"
        Me.txtBoxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtBoxPassword.Size = New System.Drawing.Size(210, 18)
        Me.txtBoxPassword.TabIndex = 2
        Me.txtBoxPassword.UseSystemPasswordChar = True
        '
        'lblPassword
        '
        Me.lblPassword.FillInfo.Draw = False
        Me.lblPassword.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.lblPassword.Location = New System.Drawing.Point(5, 43)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.ShadowInfo.Draw = False
        Me.lblPassword.Size = New System.Drawing.Size(66, 16)
        Me.lblPassword.StrokeInfo.Draw = False
        Me.lblPassword.TabIndex = 20
        Me.lblPassword.TabStop = False
        Me.lblPassword.Text = "Password"
        '
        'txtBoxUser
        '
        Me.txtBoxUser.Location = New System.Drawing.Point(77, 19)
        Me.txtBoxUser.Name = "txtBoxUser"
        Me.txtBoxUser.Size = New System.Drawing.Size(210, 18)
        Me.txtBoxUser.TabIndex = 1
        '
        'lblUser
        '
        Me.lblUser.FillInfo.Draw = False
        Me.lblUser.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.lblUser.Location = New System.Drawing.Point(5, 20)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.ShadowInfo.Draw = False
        Me.lblUser.Size = New System.Drawing.Size(66, 16)
        Me.lblUser.StrokeInfo.Draw = False
        Me.lblUser.TabIndex = 17
        Me.lblUser.TabStop = False
        Me.lblUser.Text = "User"
        '
        'frmConfigureProxyServer
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(292, 188)
        Me.Controls.Add(Me.GroupBoxCredentials)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBoxServer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConfigureProxyServer"
        Me.Text = "Configure Proxy Server"
        Me.GroupBoxServer.ResumeLayout(False)
        CType(Me.lblURL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCredentials.ResumeLayout(False)
        CType(Me.lblPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxServer As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents lblURL As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents btnCancel As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnOK As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents txtBoxWebServer As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents GroupBoxCredentials As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents txtBoxPassword As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblPassword As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents txtBoxUser As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblUser As Nevron.UI.WinForm.Controls.NRichTextLabel
End Class
