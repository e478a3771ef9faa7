Partial Class FrmClosePosition

    Friend WithEvents lblAllowPartialFills As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents LotCtrl1 As OurControls.lotCtrl
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents headerCtrl As OurForms.FrmHeaderControl
    Friend WithEvents TableLayoutClose As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PlaceOrderCtrl1 As OurControls.PlaceOrderCtrl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    Private Sub InitializeComponent()
        Me.TableLayoutClose = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAmount = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.headerCtrl = New OurForms.FrmHeaderControl()
        Me.PlaceOrderCtrl1 = New OurControls.PlaceOrderCtrl()
        Me.lblAllowPartialFills = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.LotCtrl1 = New OurControls.lotCtrl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutClose.SuspendLayout()
        CType(Me.lblAllowPartialFills, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutClose
        '
        Me.TableLayoutClose.AutoSize = True
        Me.TableLayoutClose.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutClose.ColumnCount = 1
        Me.TableLayoutClose.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutClose.Controls.Add(Me.lblAmount, 0, 2)
        Me.TableLayoutClose.Controls.Add(Me.lblWarning, 0, 5)
        Me.TableLayoutClose.Controls.Add(Me.headerCtrl, 0, 0)
        Me.TableLayoutClose.Controls.Add(Me.PlaceOrderCtrl1, 0, 8)
        Me.TableLayoutClose.Controls.Add(Me.lblAllowPartialFills, 0, 6)
        Me.TableLayoutClose.Controls.Add(Me.LotCtrl1, 0, 3)
        Me.TableLayoutClose.Controls.Add(Me.Panel1, 0, 4)
        Me.TableLayoutClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutClose.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutClose.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.TableLayoutClose.Name = "TableLayoutClose"
        Me.TableLayoutClose.RowCount = 9
        Me.TableLayoutClose.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutClose.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutClose.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutClose.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutClose.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutClose.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutClose.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutClose.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TableLayoutClose.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutClose.Size = New System.Drawing.Size(391, 239)
        Me.TableLayoutClose.TabIndex = 305
        '
        'lblAmount
        '
        Me.lblAmount.AutoSize = True
        Me.lblAmount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAmount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAmount.Location = New System.Drawing.Point(3, 60)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.lblAmount.Size = New System.Drawing.Size(450, 18)
        Me.lblAmount.TabIndex = 0
        Me.lblAmount.Text = "Please enter an amount up to your current position."
        '
        'lblWarning
        '
        Me.lblWarning.AutoSize = True
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblWarning.Location = New System.Drawing.Point(3, 116)
        Me.lblWarning.Margin = New System.Windows.Forms.Padding(3)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(244, 13)
        Me.lblWarning.TabIndex = 304
        Me.lblWarning.Text = "Warning: Market orders are subject to extreme fills. "
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'headerCtrl
        '
        Me.headerCtrl.AutoSize = True
        Me.headerCtrl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.headerCtrl.Bid = 0R
        Me.headerCtrl.CurrencyPair = Nothing
        Me.headerCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerCtrl.Loc = New System.Drawing.Point(0, 0)
        Me.headerCtrl.Location = New System.Drawing.Point(3, 0)
        Me.headerCtrl.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.headerCtrl.MinimumSize = New System.Drawing.Size(450, 0)
        Me.headerCtrl.Mode = 0
        Me.headerCtrl.Name = "headerCtrl"
        Me.headerCtrl.NumberOfPip = 0
        Me.headerCtrl.Offer = 0R
        Me.headerCtrl.Price = 0R
        Me.headerCtrl.Size = New System.Drawing.Size(450, 50)
        Me.headerCtrl.TabIndex = 306
        '
        'PlaceOrderCtrl1
        '
        Me.PlaceOrderCtrl1.AutoSize = True
        Me.PlaceOrderCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PlaceOrderCtrl1.BackColor = System.Drawing.Color.Transparent
        Me.PlaceOrderCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PlaceOrderCtrl1.Location = New System.Drawing.Point(3, 150)
        Me.PlaceOrderCtrl1.MaximumSize = New System.Drawing.Size(450, 0)
        Me.PlaceOrderCtrl1.MinimumSize = New System.Drawing.Size(450, 90)
        Me.PlaceOrderCtrl1.Name = "PlaceOrderCtrl1"
        Me.PlaceOrderCtrl1.Size = New System.Drawing.Size(450, 90)
        Me.PlaceOrderCtrl1.TabIndex = 307
        '
        'lblAllowPartialFills
        '
        Me.lblAllowPartialFills.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblAllowPartialFills.FillInfo.Draw = False
        Me.lblAllowPartialFills.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAllowPartialFills.Item.Style.TextRenderMode = CType(1, Nevron.UI.TextRenderMode)
        Me.lblAllowPartialFills.Location = New System.Drawing.Point(3, 135)
        Me.lblAllowPartialFills.Name = "lblAllowPartialFills"
        Me.lblAllowPartialFills.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.lblAllowPartialFills.ShadowInfo.Draw = False
        Me.lblAllowPartialFills.Size = New System.Drawing.Size(82, 13)
        Me.lblAllowPartialFills.SizeToContent = True
        Me.lblAllowPartialFills.StrokeInfo.Draw = False
        Me.lblAllowPartialFills.TabIndex = 302
        Me.lblAllowPartialFills.Text = "Allow Partial Fills"
        '
        'LotCtrl1
        '
        Me.LotCtrl1.Amount = 100UL
        Me.LotCtrl1.AutoSize = True
        Me.LotCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LotCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LotCtrl1.Location = New System.Drawing.Point(0, 78)
        Me.LotCtrl1.Lots = 1UL
        Me.LotCtrl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LotCtrl1.Maximum = 100UL
        Me.LotCtrl1.MaximumSize = New System.Drawing.Size(0, 29)
        Me.LotCtrl1.MinimumSize = New System.Drawing.Size(0, 29)
        Me.LotCtrl1.Name = "LotCtrl1"
        Me.LotCtrl1.Size = New System.Drawing.Size(456, 29)
        Me.LotCtrl1.TabIndex = 305
        Me.LotCtrl1.ValidateMinimum = True
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 110)
        Me.Panel1.MaximumSize = New System.Drawing.Size(0, 400)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(450, 1)
        Me.Panel1.TabIndex = 308
        '
        'FrmClosePosition
        '
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(391, 239)
        Me.Controls.Add(Me.TableLayoutClose)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(418, 232)
        Me.Name = "FrmClosePosition"
        Me.Text = "Close Position"
        Me.TableLayoutClose.ResumeLayout(False)
        Me.TableLayoutClose.PerformLayout()
        CType(Me.lblAllowPartialFills, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
