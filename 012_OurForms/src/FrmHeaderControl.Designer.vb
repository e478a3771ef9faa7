<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHeaderControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblHalfPipBid = New System.Windows.Forms.Label()
        Me.lblOfferPrice = New System.Windows.Forms.Label()
        Me.lblOfferPip = New System.Windows.Forms.Label()
        Me.lblDivide = New System.Windows.Forms.Label()
        Me.lblBidPip = New System.Windows.Forms.Label()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.lblBidPrice = New System.Windows.Forms.Label()
        Me.toolTipIfTradeRejected = New Nevron.UI.WinForm.Controls.NTooltip()
        Me.TableLayoutPrice = New System.Windows.Forms.TableLayoutPanel()
        Me.lblHalfPipOffer = New System.Windows.Forms.Label()
        Me.lblMarginWithTrade = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblMarginCurrent = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblMarginStatus = New System.Windows.Forms.Label()
        Me.lblSide = New System.Windows.Forms.Label()
        Me.btnChangeSide = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblCurrPrice2 = New System.Windows.Forms.Label()
        Me.TableLayoutPanelCtrl = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPrice.SuspendLayout()
        CType(Me.lblMarginWithTrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMarginCurrent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelCtrl.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHalfPipBid
        '
        Me.lblHalfPipBid.AutoSize = True
        Me.lblHalfPipBid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHalfPipBid.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHalfPipBid.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblHalfPipBid.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblHalfPipBid.Location = New System.Drawing.Point(158, 0)
        Me.lblHalfPipBid.Margin = New System.Windows.Forms.Padding(0)
        Me.lblHalfPipBid.Name = "lblHalfPipBid"
        Me.lblHalfPipBid.Size = New System.Drawing.Size(1, 24)
        Me.lblHalfPipBid.TabIndex = 55
        Me.lblHalfPipBid.Visible = False
        '
        'lblOfferPrice
        '
        Me.lblOfferPrice.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOfferPrice.AutoSize = True
        Me.lblOfferPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblOfferPrice.ForeColor = System.Drawing.Color.Blue
        Me.lblOfferPrice.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblOfferPrice.Location = New System.Drawing.Point(171, 4)
        Me.lblOfferPrice.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOfferPrice.Name = "lblOfferPrice"
        Me.lblOfferPrice.Size = New System.Drawing.Size(31, 15)
        Me.lblOfferPrice.TabIndex = 54
        Me.lblOfferPrice.Text = "1.25"
        '
        'lblOfferPip
        '
        Me.lblOfferPip.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOfferPip.AutoSize = True
        Me.lblOfferPip.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOfferPip.ForeColor = System.Drawing.Color.Blue
        Me.lblOfferPip.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblOfferPip.Location = New System.Drawing.Point(202, 0)
        Me.lblOfferPip.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOfferPip.Name = "lblOfferPip"
        Me.lblOfferPip.Size = New System.Drawing.Size(32, 24)
        Me.lblOfferPip.TabIndex = 53
        Me.lblOfferPip.Text = "58"
        '
        'lblDivide
        '
        Me.lblDivide.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDivide.AutoSize = True
        Me.lblDivide.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblDivide.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDivide.Location = New System.Drawing.Point(158, 4)
        Me.lblDivide.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDivide.Name = "lblDivide"
        Me.lblDivide.Size = New System.Drawing.Size(13, 16)
        Me.lblDivide.TabIndex = 51
        Me.lblDivide.Text = "/"
        '
        'lblBidPip
        '
        Me.lblBidPip.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBidPip.AutoSize = True
        Me.lblBidPip.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBidPip.ForeColor = System.Drawing.Color.Blue
        Me.lblBidPip.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblBidPip.Location = New System.Drawing.Point(126, 0)
        Me.lblBidPip.Margin = New System.Windows.Forms.Padding(0)
        Me.lblBidPip.Name = "lblBidPip"
        Me.lblBidPip.Size = New System.Drawing.Size(32, 24)
        Me.lblBidPip.TabIndex = 50
        Me.lblBidPip.Text = "57"
        '
        'lblItem
        '
        Me.lblItem.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblItem.AutoSize = True
        Me.TableLayoutPrice.SetColumnSpan(Me.lblItem, 2)
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblItem.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblItem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblItem.Location = New System.Drawing.Point(0, 2)
        Me.lblItem.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(90, 20)
        Me.lblItem.TabIndex = 22
        Me.lblItem.Text = "EUR/USD"
        '
        'lblBidPrice
        '
        Me.lblBidPrice.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBidPrice.AutoSize = True
        Me.lblBidPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblBidPrice.ForeColor = System.Drawing.Color.Blue
        Me.lblBidPrice.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblBidPrice.Location = New System.Drawing.Point(95, 4)
        Me.lblBidPrice.Margin = New System.Windows.Forms.Padding(0)
        Me.lblBidPrice.Name = "lblBidPrice"
        Me.lblBidPrice.Size = New System.Drawing.Size(31, 15)
        Me.lblBidPrice.TabIndex = 49
        Me.lblBidPrice.Text = "1.25"
        '
        'toolTipIfTradeRejected
        '
        Me.toolTipIfTradeRejected.Content.AutoSizeMask = CType((Nevron.UI.AutoSizeMask.Width Or Nevron.UI.AutoSizeMask.Height), Nevron.UI.AutoSizeMask)
        Me.toolTipIfTradeRejected.Content.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.toolTipIfTradeRejected.Content.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.toolTipIfTradeRejected.Content.TreatAsOneEntity = False
        Me.toolTipIfTradeRejected.Heading.AutoSizeMask = CType((Nevron.UI.AutoSizeMask.Width Or Nevron.UI.AutoSizeMask.Height), Nevron.UI.AutoSizeMask)
        Me.toolTipIfTradeRejected.Heading.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.toolTipIfTradeRejected.Heading.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Microsoft Sans Serif", 8.25!, Nevron.GraphicsCore.FontStyleEx.Bold)
        Me.toolTipIfTradeRejected.Heading.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.toolTipIfTradeRejected.Heading.TreatAsOneEntity = False
        Me.toolTipIfTradeRejected.HideDelay = 100
        Me.toolTipIfTradeRejected.ShowDelay = 700
        '
        'TableLayoutPrice
        '
        Me.TableLayoutPrice.AutoSize = True
        Me.TableLayoutPrice.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPrice.ColumnCount = 9
        Me.TableLayoutPanelCtrl.SetColumnSpan(Me.TableLayoutPrice, 2)
        Me.TableLayoutPrice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPrice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPrice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPrice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPrice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPrice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPrice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPrice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPrice.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPrice.Controls.Add(Me.lblItem, 0, 0)
        Me.TableLayoutPrice.Controls.Add(Me.lblBidPrice, 1, 0)
        Me.TableLayoutPrice.Controls.Add(Me.lblBidPip, 2, 0)
        Me.TableLayoutPrice.Controls.Add(Me.lblOfferPrice, 5, 0)
        Me.TableLayoutPrice.Controls.Add(Me.lblHalfPipBid, 3, 0)
        Me.TableLayoutPrice.Controls.Add(Me.lblDivide, 4, 0)
        Me.TableLayoutPrice.Controls.Add(Me.lblOfferPip, 6, 0)
        Me.TableLayoutPrice.Controls.Add(Me.lblHalfPipOffer, 7, 0)
        Me.TableLayoutPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPrice.Location = New System.Drawing.Point(0, 3)
        Me.TableLayoutPrice.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.TableLayoutPrice.Name = "TableLayoutPrice"
        Me.TableLayoutPrice.RowCount = 1
        Me.TableLayoutPrice.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPrice.Size = New System.Drawing.Size(243, 24)
        Me.TableLayoutPrice.TabIndex = 57
        '
        'lblHalfPipOffer
        '
        Me.lblHalfPipOffer.AutoSize = True
        Me.lblHalfPipOffer.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHalfPipOffer.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblHalfPipOffer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblHalfPipOffer.Location = New System.Drawing.Point(234, 0)
        Me.lblHalfPipOffer.Margin = New System.Windows.Forms.Padding(0)
        Me.lblHalfPipOffer.Name = "lblHalfPipOffer"
        Me.lblHalfPipOffer.Size = New System.Drawing.Size(9, 9)
        Me.lblHalfPipOffer.TabIndex = 56
        Me.lblHalfPipOffer.Text = "5"
        Me.lblHalfPipOffer.Visible = False
        '
        'lblMarginWithTrade
        '
        Me.lblMarginWithTrade.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblMarginWithTrade.FillInfo.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(252, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.lblMarginWithTrade.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Color
        Me.lblMarginWithTrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMarginWithTrade.Item.ItemStyle = Nevron.UI.ItemStyle.Text
        Me.lblMarginWithTrade.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Microsoft Sans Serif", 6.0!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblMarginWithTrade.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.lblMarginWithTrade.Item.Text = " L"
        Me.lblMarginWithTrade.Location = New System.Drawing.Point(334, 35)
        Me.lblMarginWithTrade.MaximumSize = New System.Drawing.Size(10, 10)
        Me.lblMarginWithTrade.MinimumSize = New System.Drawing.Size(10, 10)
        Me.lblMarginWithTrade.Name = "lblMarginWithTrade"
        Me.lblMarginWithTrade.ShadowInfo.Draw = False
        Me.lblMarginWithTrade.Size = New System.Drawing.Size(10, 10)
        Me.lblMarginWithTrade.TabIndex = 67
        Me.lblMarginWithTrade.Text = " "
        '
        'lblMarginCurrent
        '
        Me.lblMarginCurrent.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblMarginCurrent.FillInfo.Color = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(252, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.lblMarginCurrent.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Color
        Me.lblMarginCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMarginCurrent.Item.ItemStyle = Nevron.UI.ItemStyle.Text
        Me.lblMarginCurrent.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Microsoft Sans Serif", 6.0!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblMarginCurrent.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.lblMarginCurrent.Location = New System.Drawing.Point(318, 35)
        Me.lblMarginCurrent.MaximumSize = New System.Drawing.Size(10, 10)
        Me.lblMarginCurrent.MinimumSize = New System.Drawing.Size(10, 10)
        Me.lblMarginCurrent.Name = "lblMarginCurrent"
        Me.lblMarginCurrent.ShadowInfo.Draw = False
        Me.lblMarginCurrent.Size = New System.Drawing.Size(10, 10)
        Me.lblMarginCurrent.TabIndex = 66
        Me.lblMarginCurrent.Text = "L"
        '
        'lblMarginStatus
        '
        Me.lblMarginStatus.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblMarginStatus.AutoSize = True
        Me.lblMarginStatus.CausesValidation = False
        Me.lblMarginStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMarginStatus.Location = New System.Drawing.Point(249, 34)
        Me.lblMarginStatus.Name = "lblMarginStatus"
        Me.lblMarginStatus.Size = New System.Drawing.Size(63, 12)
        Me.lblMarginStatus.TabIndex = 68
        Me.lblMarginStatus.Text = "Margin Status"
        '
        'lblSide
        '
        Me.lblSide.AutoSize = True
        Me.lblSide.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblSide.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSide.Location = New System.Drawing.Point(0, 30)
        Me.lblSide.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.lblSide.Name = "lblSide"
        Me.lblSide.Size = New System.Drawing.Size(39, 20)
        Me.lblSide.TabIndex = 2
        Me.lblSide.Text = "Sell"
        Me.lblSide.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnChangeSide
        '
        Me.btnChangeSide.AutoSize = True
        Me.btnChangeSide.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelCtrl.SetColumnSpan(Me.btnChangeSide, 3)
        Me.btnChangeSide.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnChangeSide.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnChangeSide.Location = New System.Drawing.Point(249, 3)
        Me.btnChangeSide.MinimumSize = New System.Drawing.Size(0, 22)
        Me.btnChangeSide.Name = "btnChangeSide"
        Me.btnChangeSide.Size = New System.Drawing.Size(90, 23)
        Me.btnChangeSide.TabIndex = 0
        Me.btnChangeSide.Text = "Change To Sell"
        Me.btnChangeSide.UseVisualStyleBackColor = False
        '
        'lblCurrPrice2
        '
        Me.lblCurrPrice2.AutoSize = True
        Me.lblCurrPrice2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblCurrPrice2.ForeColor = System.Drawing.Color.Black
        Me.lblCurrPrice2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCurrPrice2.Location = New System.Drawing.Point(43, 30)
        Me.lblCurrPrice2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCurrPrice2.Name = "lblCurrPrice2"
        Me.lblCurrPrice2.Size = New System.Drawing.Size(15, 20)
        Me.lblCurrPrice2.TabIndex = 50
        Me.lblCurrPrice2.Text = "-"
        Me.lblCurrPrice2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanelCtrl
        '
        Me.TableLayoutPanelCtrl.AutoSize = True
        Me.TableLayoutPanelCtrl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelCtrl.ColumnCount = 5
        Me.TableLayoutPanelCtrl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelCtrl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelCtrl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelCtrl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelCtrl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelCtrl.Controls.Add(Me.lblMarginWithTrade, 4, 1)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.lblMarginCurrent, 3, 1)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.lblMarginStatus, 2, 1)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.TableLayoutPrice, 0, 0)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.lblCurrPrice2, 1, 1)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.btnChangeSide, 2, 0)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.lblSide, 0, 1)
        Me.TableLayoutPanelCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelCtrl.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelCtrl.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.TableLayoutPanelCtrl.Name = "TableLayoutPanelCtrl"
        Me.TableLayoutPanelCtrl.RowCount = 2
        Me.TableLayoutPanelCtrl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelCtrl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelCtrl.Size = New System.Drawing.Size(347, 50)
        Me.TableLayoutPanelCtrl.TabIndex = 66
        '
        'FrmHeaderControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanelCtrl)
        Me.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Name = "FrmHeaderControl"
        Me.Size = New System.Drawing.Size(347, 50)
        Me.TableLayoutPrice.ResumeLayout(False)
        Me.TableLayoutPrice.PerformLayout()
        CType(Me.lblMarginWithTrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMarginCurrent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelCtrl.ResumeLayout(False)
        Me.TableLayoutPanelCtrl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOfferPrice As System.Windows.Forms.Label
    Friend WithEvents lblOfferPip As System.Windows.Forms.Label
    Friend WithEvents lblDivide As System.Windows.Forms.Label
    Friend WithEvents lblBidPip As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblBidPrice As System.Windows.Forms.Label
    Friend WithEvents toolTipIfTradeRejected As Nevron.UI.WinForm.Controls.NTooltip
    Friend WithEvents lblHalfPipBid As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPrice As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblMarginCurrent As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblMarginWithTrade As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblSide As System.Windows.Forms.Label
    Friend WithEvents btnChangeSide As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblCurrPrice2 As System.Windows.Forms.Label
    Friend WithEvents lblMarginStatus As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelCtrl As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblHalfPipOffer As System.Windows.Forms.Label

End Class
