Partial Class frmAgreementScrn
    Inherits BaseForm

    Friend WithEvents btnOK As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents wbrAgreement As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As Nevron.UI.WinForm.Controls.NButton

    Private Sub InitializeComponent()
        Me.btnCancel = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnOK = New Nevron.UI.WinForm.Controls.NButton()
        Me.wbrAgreement = New System.Windows.Forms.WebBrowser()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(259, 363)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 22)
        Me.btnCancel.TabIndex = 25
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(178, 363)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 22)
        Me.btnOK.TabIndex = 24
        Me.btnOK.Text = "Agree"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'wbrAgreement
        '
        Me.wbrAgreement.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wbrAgreement.Location = New System.Drawing.Point(0, 0)
        Me.wbrAgreement.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbrAgreement.Name = "wbrAgreement"
        Me.wbrAgreement.Size = New System.Drawing.Size(532, 344)
        Me.wbrAgreement.TabIndex = 26
        Me.wbrAgreement.WebBrowserShortcutsEnabled = False
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(532, 411)
        Me.Panel1.TabIndex = 27
        '
        'frmAgreementScrn
        '
        Me.ClientSize = New System.Drawing.Size(532, 411)
        Me.CloseButton = False
        Me.Controls.Add(Me.wbrAgreement)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmAgreementScrn"
        Me.Sizable = False
        Me.ResumeLayout(False)

    End Sub

End Class
