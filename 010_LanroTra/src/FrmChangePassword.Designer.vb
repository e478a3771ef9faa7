<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmChangePassword
        Inherits Utilities.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOK = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnCancel = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblTrimSpaces = New System.Windows.Forms.Label()
        Me.tblPasswordInfoPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.txtOTP = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.lblOtp = New System.Windows.Forms.Label()
        Me.TableLayoutPanelOKCancel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblOldPassword = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblActualUserName = New System.Windows.Forms.Label()
        Me.txtBoxNew = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.TextBoxWarning = New System.Windows.Forms.TextBox()
        Me.lblNewPassword = New System.Windows.Forms.Label()
        Me.lblRetypeNew = New System.Windows.Forms.Label()
        Me.txtBoxRetype = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.TxtboxOld = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tblPasswordInfoPanel.SuspendLayout()
        Me.TableLayoutPanelOKCancel.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(75, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(156, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblTrimSpaces
        '
        Me.lblTrimSpaces.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTrimSpaces.AutoSize = True
        Me.tblPasswordInfoPanel.SetColumnSpan(Me.lblTrimSpaces, 2)
        Me.lblTrimSpaces.Location = New System.Drawing.Point(3, 94)
        Me.lblTrimSpaces.Margin = New System.Windows.Forms.Padding(3)
        Me.lblTrimSpaces.Name = "lblTrimSpaces"
        Me.lblTrimSpaces.Size = New System.Drawing.Size(121, 13)
        Me.lblTrimSpaces.TabIndex = 11
        Me.lblTrimSpaces.Text = "* Spaces will be trimmed"
        '
        'tblPasswordInfoPanel
        '
        Me.tblPasswordInfoPanel.AutoSize = True
        Me.tblPasswordInfoPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblPasswordInfoPanel.ColumnCount = 2
        Me.tblPasswordInfoPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPasswordInfoPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPasswordInfoPanel.Controls.Add(Me.txtOTP, 1, 4)
        Me.tblPasswordInfoPanel.Controls.Add(Me.lblOtp, 0, 4)
        Me.tblPasswordInfoPanel.Controls.Add(Me.TableLayoutPanelOKCancel, 0, 7)
        Me.tblPasswordInfoPanel.Controls.Add(Me.lblOldPassword, 0, 1)
        Me.tblPasswordInfoPanel.Controls.Add(Me.lblUserName, 0, 0)
        Me.tblPasswordInfoPanel.Controls.Add(Me.lblActualUserName, 1, 0)
        Me.tblPasswordInfoPanel.Controls.Add(Me.txtBoxNew, 1, 2)
        Me.tblPasswordInfoPanel.Controls.Add(Me.TextBoxWarning, 0, 6)
        Me.tblPasswordInfoPanel.Controls.Add(Me.lblNewPassword, 0, 2)
        Me.tblPasswordInfoPanel.Controls.Add(Me.lblRetypeNew, 0, 3)
        Me.tblPasswordInfoPanel.Controls.Add(Me.lblTrimSpaces, 0, 5)
        Me.tblPasswordInfoPanel.Controls.Add(Me.txtBoxRetype, 1, 3)
        Me.tblPasswordInfoPanel.Controls.Add(Me.TxtboxOld, 1, 1)
        Me.tblPasswordInfoPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblPasswordInfoPanel.Location = New System.Drawing.Point(0, 0)
        Me.tblPasswordInfoPanel.Name = "tblPasswordInfoPanel"
        Me.tblPasswordInfoPanel.RowCount = 8
        Me.tblPasswordInfoPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPasswordInfoPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPasswordInfoPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPasswordInfoPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPasswordInfoPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPasswordInfoPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tblPasswordInfoPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tblPasswordInfoPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPasswordInfoPanel.Size = New System.Drawing.Size(312, 268)
        Me.tblPasswordInfoPanel.TabIndex = 14
        '
        'txtOTP
        '
        Me.txtOTP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOTP.Location = New System.Drawing.Point(145, 113)
        Me.txtOTP.Name = "txtOTP"
        Me.txtOTP.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOTP.Size = New System.Drawing.Size(164, 34)
        Me.txtOTP.TabIndex = 17
        '
        'lblOtp
        '
        Me.lblOtp.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOtp.AutoSize = True
        Me.lblOtp.Location = New System.Drawing.Point(3, 123)
        Me.lblOtp.Name = "lblOtp"
        Me.lblOtp.Size = New System.Drawing.Size(136, 13)
        Me.lblOtp.TabIndex = 18
        Me.lblOtp.Text = "OTP (One Time Password):"
        '
        'TableLayoutPanelOKCancel
        '
        Me.TableLayoutPanelOKCancel.AutoSize = True
        Me.TableLayoutPanelOKCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelOKCancel.ColumnCount = 2
        Me.tblPasswordInfoPanel.SetColumnSpan(Me.TableLayoutPanelOKCancel, 2)
        Me.TableLayoutPanelOKCancel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelOKCancel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelOKCancel.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanelOKCancel.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanelOKCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelOKCancel.Location = New System.Drawing.Point(3, 203)
        Me.TableLayoutPanelOKCancel.Name = "TableLayoutPanelOKCancel"
        Me.TableLayoutPanelOKCancel.RowCount = 1
        Me.TableLayoutPanelOKCancel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelOKCancel.Size = New System.Drawing.Size(306, 29)
        Me.TableLayoutPanelOKCancel.TabIndex = 19
        '
        'lblOldPassword
        '
        Me.lblOldPassword.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOldPassword.AutoSize = True
        Me.lblOldPassword.Location = New System.Drawing.Point(3, 24)
        Me.lblOldPassword.Name = "lblOldPassword"
        Me.lblOldPassword.Size = New System.Drawing.Size(75, 13)
        Me.lblOldPassword.TabIndex = 4
        Me.lblOldPassword.Text = "Old Password:"
        '
        'lblUserName
        '
        Me.lblUserName.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(3, 3)
        Me.lblUserName.Margin = New System.Windows.Forms.Padding(3)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(58, 13)
        Me.lblUserName.TabIndex = 9
        Me.lblUserName.Text = "Username:"
        '
        'lblActualUserName
        '
        Me.lblActualUserName.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblActualUserName.AutoSize = True
        Me.lblActualUserName.Location = New System.Drawing.Point(145, 3)
        Me.lblActualUserName.Margin = New System.Windows.Forms.Padding(3)
        Me.lblActualUserName.Name = "lblActualUserName"
        Me.lblActualUserName.Size = New System.Drawing.Size(59, 13)
        Me.lblActualUserName.TabIndex = 10
        Me.lblActualUserName.Text = "[username]"
        '
        'txtBoxNew
        '
        Me.txtBoxNew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBoxNew.Location = New System.Drawing.Point(145, 46)
        Me.txtBoxNew.Name = "txtBoxNew"
        Me.txtBoxNew.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtBoxNew.Size = New System.Drawing.Size(164, 18)
        Me.txtBoxNew.TabIndex = 1
        '
        'TextBoxWarning
        '
        Me.TextBoxWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.TextBoxWarning.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tblPasswordInfoPanel.SetColumnSpan(Me.TextBoxWarning, 2)
        Me.TextBoxWarning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxWarning.Location = New System.Drawing.Point(3, 238)
        Me.TextBoxWarning.Multiline = True
        Me.TextBoxWarning.Name = "TextBoxWarning"
        Me.TextBoxWarning.Size = New System.Drawing.Size(306, 27)
        Me.TextBoxWarning.TabIndex = 20
        Me.TextBoxWarning.Text = "** Password must be at least 7 characters and contain 1 digit and 1 capital lett" & _
    "er"
        '
        'lblNewPassword
        '
        Me.lblNewPassword.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblNewPassword.AutoSize = True
        Me.lblNewPassword.Location = New System.Drawing.Point(3, 48)
        Me.lblNewPassword.Margin = New System.Windows.Forms.Padding(3)
        Me.lblNewPassword.Name = "lblNewPassword"
        Me.lblNewPassword.Size = New System.Drawing.Size(84, 13)
        Me.lblNewPassword.TabIndex = 6
        Me.lblNewPassword.Text = "New Password: "
        '
        'lblRetypeNew
        '
        Me.lblRetypeNew.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblRetypeNew.AutoSize = True
        Me.lblRetypeNew.Location = New System.Drawing.Point(3, 72)
        Me.lblRetypeNew.Margin = New System.Windows.Forms.Padding(3)
        Me.lblRetypeNew.Name = "lblRetypeNew"
        Me.lblRetypeNew.Size = New System.Drawing.Size(69, 13)
        Me.lblRetypeNew.TabIndex = 5
        Me.lblRetypeNew.Text = "Retype New:"
        '
        'txtBoxRetype
        '
        Me.txtBoxRetype.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBoxRetype.Location = New System.Drawing.Point(145, 70)
        Me.txtBoxRetype.Name = "txtBoxRetype"
        Me.txtBoxRetype.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtBoxRetype.Size = New System.Drawing.Size(164, 18)
        Me.txtBoxRetype.TabIndex = 2
        '
        'TxtboxOld
        '
        Me.TxtboxOld.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtboxOld.Location = New System.Drawing.Point(145, 22)
        Me.TxtboxOld.Name = "TxtboxOld"
        Me.TxtboxOld.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.TxtboxOld.Size = New System.Drawing.Size(164, 18)
        Me.TxtboxOld.TabIndex = 0
        Me.TxtboxOld.UseSystemPasswordChar = True
        Me.TxtboxOld.WordWrap = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(44, 186)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanel1.TabIndex = 16
        '
        'FrmChangePassword
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(312, 268)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.tblPasswordInfoPanel)
        Me.MinimumSize = New System.Drawing.Size(283, 268)
        Me.Name = "FrmChangePassword"
        Me.Sizable = False
        Me.Text = "Change Password"
        Me.tblPasswordInfoPanel.ResumeLayout(False)
        Me.tblPasswordInfoPanel.PerformLayout()
        Me.TableLayoutPanelOKCancel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnCancel As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblTrimSpaces As System.Windows.Forms.Label
    Friend WithEvents tblPasswordInfoPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblActualUserName As System.Windows.Forms.Label
    Friend WithEvents lblNewPassword As System.Windows.Forms.Label
    Friend WithEvents lblRetypeNew As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelOKCancel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblOtp As System.Windows.Forms.Label
    Friend WithEvents lblOldPassword As System.Windows.Forms.Label
    Friend WithEvents txtOTP As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtBoxNew As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents TextBoxWarning As System.Windows.Forms.TextBox
    Friend WithEvents txtBoxRetype As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents TxtboxOld As Nevron.UI.WinForm.Controls.NTextBox

End Class
