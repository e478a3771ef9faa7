<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTradeAlert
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTradeAlert))
        Me.lblCustomizeDelivery = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.lblEnableNotification = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.lblPressCancel = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.textBoxUpdateEmail = New System.Windows.Forms.RichTextBox
        Me.lblUpdateEmail = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.NRichTextLabel7 = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.textBoxUpdateMobile = New System.Windows.Forms.RichTextBox
        Me.cbxDeliveryVia = New Nevron.UI.WinForm.Controls.NComboBox
        Me.NGroupBox1 = New Nevron.UI.WinForm.Controls.NGroupBox
        Me.lblDisclaimer = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.lblDeliveryVia = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.lblEmailToSendTo = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.NRichTextLabel10 = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.lblMobileToSendTo = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.NButtonOK = New Nevron.UI.WinForm.Controls.NButton
        Me.NButtonCancel = New Nevron.UI.WinForm.Controls.NButton
        Me.NRichTextLabel12 = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.cbxSendToEmail = New Nevron.UI.WinForm.Controls.NCheckBox
        CType(Me.lblCustomizeDelivery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblEnableNotification, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPressCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblUpdateEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NRichTextLabel7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NGroupBox1.SuspendLayout()
        CType(Me.lblDisclaimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDeliveryVia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblEmailToSendTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NRichTextLabel10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMobileToSendTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NRichTextLabel12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCustomizeDelivery
        '
        Me.lblCustomizeDelivery.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomizeDelivery.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblCustomizeDelivery.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.ColorFill
        Me.lblCustomizeDelivery.Item.Text = "Customize your delivery options to receive trade notification details ..."
        Me.lblCustomizeDelivery.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.SystemGdi
        Me.lblCustomizeDelivery.Location = New System.Drawing.Point(21, 25)
        Me.lblCustomizeDelivery.Name = "lblCustomizeDelivery"
        Me.lblCustomizeDelivery.ShadowInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblCustomizeDelivery.Size = New System.Drawing.Size(347, 13)
        Me.lblCustomizeDelivery.SizeToContent = True
        Me.lblCustomizeDelivery.StrokeInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblCustomizeDelivery.TabIndex = 0
        Me.lblCustomizeDelivery.Text = "NRichTextLabel1"
        '
        'lblEnableNotification
        '
        Me.lblEnableNotification.BackColor = System.Drawing.Color.Transparent
        Me.lblEnableNotification.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblEnableNotification.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.ColorFill
        Me.lblEnableNotification.Item.Text = "- To enable simply type email address/mobile number and click OK/Apply buttons. "
        Me.lblEnableNotification.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.SystemGdi
        Me.lblEnableNotification.Location = New System.Drawing.Point(45, 58)
        Me.lblEnableNotification.Name = "lblEnableNotification"
        Me.lblEnableNotification.ShadowInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblEnableNotification.Size = New System.Drawing.Size(401, 13)
        Me.lblEnableNotification.SizeToContent = True
        Me.lblEnableNotification.StrokeInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblEnableNotification.TabIndex = 1
        Me.lblEnableNotification.Text = "NRichTextLabel2"
        '
        'lblPressCancel
        '
        Me.lblPressCancel.BackColor = System.Drawing.Color.Transparent
        Me.lblPressCancel.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblPressCancel.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.ColorFill
        Me.lblPressCancel.Item.Text = "-  Press cancel button if no action should be taken"
        Me.lblPressCancel.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.SystemGdi
        Me.lblPressCancel.Location = New System.Drawing.Point(45, 78)
        Me.lblPressCancel.Name = "lblPressCancel"
        Me.lblPressCancel.ShadowInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblPressCancel.Size = New System.Drawing.Size(249, 13)
        Me.lblPressCancel.SizeToContent = True
        Me.lblPressCancel.StrokeInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblPressCancel.TabIndex = 3
        Me.lblPressCancel.Text = "NRichTextLabel4"
        '
        'textBoxUpdateEmail
        '
        Me.textBoxUpdateEmail.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.textBoxUpdateEmail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.textBoxUpdateEmail.Location = New System.Drawing.Point(61, 207)
        Me.textBoxUpdateEmail.Name = "textBoxUpdateEmail"
        Me.textBoxUpdateEmail.Size = New System.Drawing.Size(219, 24)
        Me.textBoxUpdateEmail.TabIndex = 5
        Me.textBoxUpdateEmail.Text = "trader@mail.example"
        '
        'lblUpdateEmail
        '
        Me.lblUpdateEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblUpdateEmail.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblUpdateEmail.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.ColorFill
        Me.lblUpdateEmail.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.[GraphicsCore].FontStyleEx.Bold)
        Me.lblUpdateEmail.Item.Text = "Update Email Address:"
        Me.lblUpdateEmail.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.SystemGdi
        Me.lblUpdateEmail.Location = New System.Drawing.Point(61, 187)
        Me.lblUpdateEmail.Name = "lblUpdateEmail"
        Me.lblUpdateEmail.ShadowInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblUpdateEmail.Size = New System.Drawing.Size(127, 13)
        Me.lblUpdateEmail.SizeToContent = True
        Me.lblUpdateEmail.StrokeInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblUpdateEmail.TabIndex = 6
        Me.lblUpdateEmail.Text = "NRichTextLabel6"
        '
        'NRichTextLabel7
        '
        Me.NRichTextLabel7.BackColor = System.Drawing.Color.Transparent
        Me.NRichTextLabel7.FillInfo.Color = System.Drawing.Color.Transparent
        Me.NRichTextLabel7.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.ColorFill
        Me.NRichTextLabel7.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.[GraphicsCore].FontStyleEx.Bold)
        Me.NRichTextLabel7.Item.Text = "Update mobile number:"
        Me.NRichTextLabel7.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.SystemGdi
        Me.NRichTextLabel7.Location = New System.Drawing.Point(295, 187)
        Me.NRichTextLabel7.Name = "NRichTextLabel7"
        Me.NRichTextLabel7.ShadowInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.NRichTextLabel7.Size = New System.Drawing.Size(133, 13)
        Me.NRichTextLabel7.SizeToContent = True
        Me.NRichTextLabel7.StrokeInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.NRichTextLabel7.TabIndex = 7
        Me.NRichTextLabel7.Text = "NRichTextLabel7"
        Me.NRichTextLabel7.Visible = False
        '
        'textBoxUpdateMobile
        '
        Me.textBoxUpdateMobile.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.textBoxUpdateMobile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.textBoxUpdateMobile.Location = New System.Drawing.Point(295, 207)
        Me.textBoxUpdateMobile.Name = "textBoxUpdateMobile"
        Me.textBoxUpdateMobile.Size = New System.Drawing.Size(127, 24)
        Me.textBoxUpdateMobile.TabIndex = 8
        Me.textBoxUpdateMobile.Text = "212"
        Me.textBoxUpdateMobile.Visible = False
        '
        'cbxDeliveryVia
        '
        Me.cbxDeliveryVia.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem("Plain Text", -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.cbxDeliveryVia.Location = New System.Drawing.Point(132, 256)
        Me.cbxDeliveryVia.Name = "cbxDeliveryVia"
        Me.cbxDeliveryVia.Size = New System.Drawing.Size(148, 22)
        Me.cbxDeliveryVia.TabIndex = 9
        Me.cbxDeliveryVia.Text = "Plain Text"
        Me.cbxDeliveryVia.Visible = False
        '
        'NGroupBox1
        '
        Me.NGroupBox1.AutoSize = True
        Me.NGroupBox1.Controls.Add(Me.lblDisclaimer)
        Me.NGroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NGroupBox1.Location = New System.Drawing.Point(1, 284)
        Me.NGroupBox1.Name = "NGroupBox1"
        Me.NGroupBox1.Padding = New System.Windows.Forms.Padding(1)
        Me.NGroupBox1.Size = New System.Drawing.Size(496, 143)
        Me.NGroupBox1.TabIndex = 10
        Me.NGroupBox1.TabStop = False
        Me.NGroupBox1.Text = "Disclaimer"
        '
        'lblDisclaimer
        '
        Me.lblDisclaimer.BackColor = System.Drawing.Color.Transparent
        Me.lblDisclaimer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDisclaimer.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblDisclaimer.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.ColorFill
        Me.lblDisclaimer.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.SystemGdi
        Me.lblDisclaimer.Location = New System.Drawing.Point(1, 15)
        Me.lblDisclaimer.Name = "lblDisclaimer"
        Me.lblDisclaimer.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDisclaimer.ShadowInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblDisclaimer.Size = New System.Drawing.Size(494, 127)
        Me.lblDisclaimer.TabIndex = 4
        Me.lblDisclaimer.Text = resources.GetString("lblDisclaimer.Text")
        '
        'lblDeliveryVia
        '
        Me.lblDeliveryVia.BackColor = System.Drawing.Color.Transparent
        Me.lblDeliveryVia.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblDeliveryVia.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.ColorFill
        Me.lblDeliveryVia.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.[GraphicsCore].FontStyleEx.Bold)
        Me.lblDeliveryVia.Item.Text = "Deliver via:"
        Me.lblDeliveryVia.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.SystemGdi
        Me.lblDeliveryVia.Location = New System.Drawing.Point(61, 258)
        Me.lblDeliveryVia.Name = "lblDeliveryVia"
        Me.lblDeliveryVia.ShadowInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblDeliveryVia.Size = New System.Drawing.Size(64, 13)
        Me.lblDeliveryVia.SizeToContent = True
        Me.lblDeliveryVia.StrokeInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblDeliveryVia.TabIndex = 11
        Me.lblDeliveryVia.Text = "NRichTextLabel8"
        Me.lblDeliveryVia.Visible = False
        '
        'lblEmailToSendTo
        '
        Me.lblEmailToSendTo.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.lblEmailToSendTo.BackColor = System.Drawing.Color.Transparent
        Me.lblEmailToSendTo.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblEmailToSendTo.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.ColorFill
        Me.lblEmailToSendTo.Item.MinimumSize = New Nevron.[GraphicsCore].NSize(150, 0)
        Me.lblEmailToSendTo.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, CType((Nevron.[GraphicsCore].FontStyleEx.Bold Or Nevron.[GraphicsCore].FontStyleEx.Underline), Nevron.[GraphicsCore].FontStyleEx))
        Me.lblEmailToSendTo.Item.Text = "trader@mail.example"
        Me.lblEmailToSendTo.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.SystemGdi
        Me.lblEmailToSendTo.Location = New System.Drawing.Point(61, 150)
        Me.lblEmailToSendTo.MinimumSize = New System.Drawing.Size(133, 13)
        Me.lblEmailToSendTo.Name = "lblEmailToSendTo"
        Me.lblEmailToSendTo.ShadowInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblEmailToSendTo.Size = New System.Drawing.Size(150, 13)
        Me.lblEmailToSendTo.SizeToContent = True
        Me.lblEmailToSendTo.StrokeInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblEmailToSendTo.TabIndex = 12
        Me.lblEmailToSendTo.Text = "NRichTextLabel9"
        '
        'NRichTextLabel10
        '
        Me.NRichTextLabel10.BackColor = System.Drawing.Color.Transparent
        Me.NRichTextLabel10.FillInfo.Color = System.Drawing.Color.Transparent
        Me.NRichTextLabel10.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.ColorFill
        Me.NRichTextLabel10.Item.Image = Global.Processing.My.Resources.Resources.mobilephone2
        Me.NRichTextLabel10.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.[GraphicsCore].FontStyleEx.Bold)
        Me.NRichTextLabel10.Item.Text = "Send To Mobile"
        Me.NRichTextLabel10.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.SystemGdi
        Me.NRichTextLabel10.Location = New System.Drawing.Point(295, 127)
        Me.NRichTextLabel10.Name = "NRichTextLabel10"
        Me.NRichTextLabel10.ShadowInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.NRichTextLabel10.Size = New System.Drawing.Size(106, 16)
        Me.NRichTextLabel10.SizeToContent = True
        Me.NRichTextLabel10.StrokeInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.NRichTextLabel10.TabIndex = 13
        Me.NRichTextLabel10.Text = "NRichTextLabel10"
        Me.NRichTextLabel10.Visible = False
        '
        'lblMobileToSendTo
        '
        Me.lblMobileToSendTo.BackColor = System.Drawing.Color.Transparent
        Me.lblMobileToSendTo.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblMobileToSendTo.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.ColorFill
        Me.lblMobileToSendTo.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.[GraphicsCore].FontStyleEx.Bold)
        Me.lblMobileToSendTo.Item.Text = ""
        Me.lblMobileToSendTo.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.SystemGdi
        Me.lblMobileToSendTo.Location = New System.Drawing.Point(295, 150)
        Me.lblMobileToSendTo.MinimumSize = New System.Drawing.Size(80, 13)
        Me.lblMobileToSendTo.Name = "lblMobileToSendTo"
        Me.lblMobileToSendTo.ShadowInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblMobileToSendTo.Size = New System.Drawing.Size(80, 13)
        Me.lblMobileToSendTo.SizeToContent = True
        Me.lblMobileToSendTo.StrokeInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.lblMobileToSendTo.TabIndex = 14
        Me.lblMobileToSendTo.Text = "NRichTextLabel11"
        Me.lblMobileToSendTo.Visible = False
        '
        'NButtonOK
        '
        Me.NButtonOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.NButtonOK.AutoSize = True
        Me.NButtonOK.Location = New System.Drawing.Point(330, 431)
        Me.NButtonOK.Name = "NButtonOK"
        Me.NButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.NButtonOK.TabIndex = 17
        Me.NButtonOK.Text = "OK"
        Me.NButtonOK.UseVisualStyleBackColor = False
        '
        'NButtonCancel
        '
        Me.NButtonCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.NButtonCancel.AutoSize = True
        Me.NButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.NButtonCancel.Location = New System.Drawing.Point(408, 431)
        Me.NButtonCancel.Name = "NButtonCancel"
        Me.NButtonCancel.Size = New System.Drawing.Size(86, 23)
        Me.NButtonCancel.TabIndex = 19
        Me.NButtonCancel.Text = "Cancel"
        Me.NButtonCancel.UseVisualStyleBackColor = False
        '
        'NRichTextLabel12
        '
        Me.NRichTextLabel12.BackColor = System.Drawing.Color.Transparent
        Me.NRichTextLabel12.FillInfo.Color = System.Drawing.Color.Transparent
        Me.NRichTextLabel12.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.ColorFill
        Me.NRichTextLabel12.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.[GraphicsCore].FontStyleEx.Bold)
        Me.NRichTextLabel12.Item.Text = "e.g. +10001112222"
        Me.NRichTextLabel12.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.SystemGdi
        Me.NRichTextLabel12.Location = New System.Drawing.Point(295, 235)
        Me.NRichTextLabel12.Name = "NRichTextLabel12"
        Me.NRichTextLabel12.ShadowInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.NRichTextLabel12.Size = New System.Drawing.Size(110, 13)
        Me.NRichTextLabel12.SizeToContent = True
        Me.NRichTextLabel12.StrokeInfo.Draw = Nevron.UI.WinForm.Controls.DefaultableBoolean.[False]
        Me.NRichTextLabel12.TabIndex = 20
        Me.NRichTextLabel12.Text = "NRichTextLabel12"
        Me.NRichTextLabel12.Visible = False
        '
        'cbxSendToEmail
        '
        Me.cbxSendToEmail.AutoSize = True
        Me.cbxSendToEmail.ButtonProperties.BorderOffset = 2
        Me.cbxSendToEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxSendToEmail.Image = Global.Processing.My.Resources.Resources.mail2
        Me.cbxSendToEmail.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cbxSendToEmail.Location = New System.Drawing.Point(45, 126)
        Me.cbxSendToEmail.Name = "cbxSendToEmail"
        Me.cbxSendToEmail.Padding = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.cbxSendToEmail.Size = New System.Drawing.Size(132, 17)
        Me.cbxSendToEmail.TabIndex = 5
        Me.cbxSendToEmail.Text = "Send To Email"
        Me.cbxSendToEmail.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbxSendToEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'frmTradeAlert
        '
        Me.AcceptButton = Me.NButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.NButtonCancel
        Me.ClientSize = New System.Drawing.Size(497, 457)
        Me.Controls.Add(Me.cbxSendToEmail)
        Me.Controls.Add(Me.NRichTextLabel12)
        Me.Controls.Add(Me.NButtonCancel)
        Me.Controls.Add(Me.NButtonOK)
        Me.Controls.Add(Me.lblMobileToSendTo)
        Me.Controls.Add(Me.NRichTextLabel10)
        Me.Controls.Add(Me.lblEmailToSendTo)
        Me.Controls.Add(Me.lblDeliveryVia)
        Me.Controls.Add(Me.NGroupBox1)
        Me.Controls.Add(Me.cbxDeliveryVia)
        Me.Controls.Add(Me.textBoxUpdateMobile)
        Me.Controls.Add(Me.NRichTextLabel7)
        Me.Controls.Add(Me.lblUpdateEmail)
        Me.Controls.Add(Me.textBoxUpdateEmail)
        Me.Controls.Add(Me.lblPressCancel)
        Me.Controls.Add(Me.lblEnableNotification)
        Me.Controls.Add(Me.lblCustomizeDelivery)
        Me.Name = "frmTradeAlert"
        Me.Sizable = False
        Me.Text = "Trade Notifications"
        CType(Me.lblCustomizeDelivery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblEnableNotification, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPressCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblUpdateEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NRichTextLabel7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NGroupBox1.ResumeLayout(False)
        CType(Me.lblDisclaimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDeliveryVia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblEmailToSendTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NRichTextLabel10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMobileToSendTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NRichTextLabel12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCustomizeDelivery As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblEnableNotification As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblPressCancel As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents textBoxUpdateEmail As System.Windows.Forms.RichTextBox
    Friend WithEvents lblUpdateEmail As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents NRichTextLabel7 As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents textBoxUpdateMobile As System.Windows.Forms.RichTextBox
    Friend WithEvents cbxDeliveryVia As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents NGroupBox1 As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents lblDeliveryVia As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblEmailToSendTo As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents NRichTextLabel10 As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblMobileToSendTo As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents NButtonOK As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents NButtonCancel As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents NRichTextLabel12 As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblDisclaimer As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents cbxSendToEmail As Nevron.UI.WinForm.Controls.NCheckBox

End Class
