Partial Class FrmInstrumentAttributes
    Inherits Utilities.BaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.btnApply = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnCancel = New Nevron.UI.WinForm.Controls.NButton()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.btnOK = New Nevron.UI.WinForm.Controls.NButton()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button1 = New Nevron.UI.WinForm.Controls.NButton()
        Me.Button2 = New Nevron.UI.WinForm.Controls.NButton()
        Me.ColorCtrlBorderColor = New OurControls.ColorCtrl()
        Me.NColorPane1 = New Nevron.UI.WinForm.Controls.NColorPane()
        Me.NColorComboBox1 = New Nevron.UI.WinForm.Controls.NColorComboBox()
        Me.NColorButton1 = New Nevron.UI.WinForm.Controls.NColorButton()
        Me.TabPageApplication = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelApplicationName = New System.Windows.Forms.Label()
        Me.btnGeneratePackage = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblApplicationLogo = New System.Windows.Forms.Label()
        Me.TextBoxIcon = New System.Windows.Forms.TextBox()
        Me.btnLogo = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnIcon = New Nevron.UI.WinForm.Controls.NButton()
        Me.TextBoxLogo = New System.Windows.Forms.TextBox()
        Me.lblApplicationIcon = New System.Windows.Forms.Label()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.TextBoxName = New System.Windows.Forms.TextBox()
        Me.tbpNews = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbxNewsUseTheme = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.GroupBoxShortLong = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.TableLayoutPanelLS = New System.Windows.Forms.TableLayoutPanel()
        Me.btnShort = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnLong = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblLong = New System.Windows.Forms.Label()
        Me.lblShort = New System.Windows.Forms.Label()
        Me.TableBlotter = New System.Windows.Forms.TableLayoutPanel()
        Me.lblBlotterBackGroundOdd = New System.Windows.Forms.Label()
        Me.lblBlotterForeGroundOdd = New System.Windows.Forms.Label()
        Me.lblBlotterBackGroundEven = New System.Windows.Forms.Label()
        Me.btnBlotterSelectedForeGround = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblBlotterForeGroundEven = New System.Windows.Forms.Label()
        Me.btnBlotterSelectedBackGround = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblBlotterSelectedBackGround = New System.Windows.Forms.Label()
        Me.btnBlotterBackGroundEven = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblBlotterSelectedForeGround = New System.Windows.Forms.Label()
        Me.btnBlotterBackGroundOdd = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnBlotterForeGroundOdd = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnBlotterEvenForeGround = New Nevron.UI.WinForm.Controls.NButton()
        Me.GroupBoxProfitLossBkg = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.TableLayoutPanelPL = New System.Windows.Forms.TableLayoutPanel()
        Me.btnLoss = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnProfit = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblProfit = New System.Windows.Forms.Label()
        Me.lblLoss = New System.Windows.Forms.Label()
        Me.tbpChart = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.TableLayoutPanelChart = New System.Windows.Forms.TableLayoutPanel()
        Me.lblChartBGColor = New System.Windows.Forms.Label()
        Me.lblDownTickColor = New System.Windows.Forms.Label()
        Me.lblChartBGColor2 = New System.Windows.Forms.Label()
        Me.lblChartFGColor = New System.Windows.Forms.Label()
        Me.lblChartGridColor = New System.Windows.Forms.Label()
        Me.lblChartUpTickColor = New System.Windows.Forms.Label()
        Me.btnChartBGColor = New Nevron.UI.WinForm.Controls.NColorButton()
        Me.btnChartBGColor2 = New Nevron.UI.WinForm.Controls.NColorButton()
        Me.btnChartFGColor = New Nevron.UI.WinForm.Controls.NColorButton()
        Me.btnChartGridColor = New Nevron.UI.WinForm.Controls.NColorButton()
        Me.btnChartUpTickColor = New Nevron.UI.WinForm.Controls.NColorButton()
        Me.btnChartDownTickColor = New Nevron.UI.WinForm.Controls.NColorButton()
        Me.tbpThemes = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbxWindowFrame = New Nevron.UI.WinForm.Controls.NComboBox()
        Me.btnModifyTheme = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblWindowFrame = New System.Windows.Forms.Label()
        Me.lblTheme = New System.Windows.Forms.Label()
        Me.TabControl1 = New Nevron.UI.WinForm.Controls.NTabControl()
        Me.tbpInstruments = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelInstruments = New System.Windows.Forms.TableLayoutPanel()
        Me.cbxUseThemeInstruments = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.TableInstruments = New System.Windows.Forms.TableLayoutPanel()
        Me.ColorCtrlBGSelected = New OurControls.ColorCtrl()
        Me.lblOneClick = New System.Windows.Forms.Label()
        Me.ColorCtrlBorder = New Nevron.UI.WinForm.Controls.NColorButton()
        Me.ColorCtrlSell = New OurControls.ColorCtrl()
        Me.ColorCtrlOffer = New OurControls.ColorCtrl()
        Me.ColorCtrlTitleBar = New OurControls.ColorCtrl()
        Me.ColorCtrlBid = New OurControls.ColorCtrl()
        Me.lblBuyColor = New System.Windows.Forms.Label()
        Me.lblBidColor = New System.Windows.Forms.Label()
        Me.lblSelectedBackgroundColor = New System.Windows.Forms.Label()
        Me.lblOfferColor = New System.Windows.Forms.Label()
        Me.lblBackgroundColorEven = New System.Windows.Forms.Label()
        Me.lblTextColor = New System.Windows.Forms.Label()
        Me.ColorCtrlTitleBarLeft = New OurControls.ColorCtrl()
        Me.lblCurrency = New System.Windows.Forms.Label()
        Me.lblTitleBarColor = New System.Windows.Forms.Label()
        Me.lblBorderColor = New System.Windows.Forms.Label()
        Me.lblBSelected = New System.Windows.Forms.Label()
        Me.ColorCtrl1TitleBarSelected = New OurControls.ColorCtrl()
        Me.ColorCtrlText = New Nevron.UI.WinForm.Controls.NColorButton()
        Me.ColorCtrlBGPos = New OurControls.ColorCtrl()
        Me.ColorCtrlBuy = New OurControls.ColorCtrl()
        Me.lblSellColor = New System.Windows.Forms.Label()
        Me.ColorCtrlOneClick = New OurControls.ColorCtrl()
        Me.TableLayoutPanel13 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelSize = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.ColorDialog2 = New System.Windows.Forms.ColorDialog()
        Me.CurrencyItemCtrl1 = New OurForms.CurrencyCtrl()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TabPageApplication.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.tbpNews.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.GroupBoxShortLong.SuspendLayout()
        Me.TableLayoutPanelLS.SuspendLayout()
        Me.TableBlotter.SuspendLayout()
        Me.GroupBoxProfitLossBkg.SuspendLayout()
        Me.TableLayoutPanelPL.SuspendLayout()
        Me.tbpChart.SuspendLayout()
        Me.TableLayoutPanelChart.SuspendLayout()
        Me.tbpThemes.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbpInstruments.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanelInstruments.SuspendLayout()
        Me.TableInstruments.SuspendLayout()
        Me.TableLayoutPanelButtons.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnApply
        '
        Me.btnApply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnApply.Location = New System.Drawing.Point(257, 3)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(121, 26)
        Me.btnApply.TabIndex = 2
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(130, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(121, 26)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOK.Location = New System.Drawing.Point(3, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(121, 26)
        Me.btnOK.TabIndex = 17
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 2
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.Controls.Add(Me.Button1, 1, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.Button2, 1, 0)
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 2
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel6.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Button1.Location = New System.Drawing.Point(3, 48)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 69
        Me.Button1.Text = "Change"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Button2.AutoEllipsis = True
        Me.Button2.Location = New System.Drawing.Point(3, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 14)
        Me.Button2.TabIndex = 67
        Me.Button2.Text = "Change"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'ColorCtrlBorderColor
        '
        Me.ColorCtrlBorderColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ColorCtrlBorderColor.AutoSize = True
        Me.ColorCtrlBorderColor.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorCtrlBorderColor.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ColorCtrlBorderColor.Location = New System.Drawing.Point(78, 306)
        Me.ColorCtrlBorderColor.Name = "ColorCtrlBorderColor"
        Me.ColorCtrlBorderColor.Size = New System.Drawing.Size(184, 25)
        Me.ColorCtrlBorderColor.TabIndex = 43
        '
        'NColorPane1
        '
        Me.NColorPane1.BackgroundType = Nevron.UI.WinForm.Controls.BackgroundType.Pane
        Me.NColorPane1.Location = New System.Drawing.Point(0, 0)
        Me.NColorPane1.Name = "NColorPane1"
        Me.NColorPane1.Size = New System.Drawing.Size(281, 260)
        Me.NColorPane1.TabIndex = 0
        Me.NColorPane1.TabStop = False
        '
        'NColorComboBox1
        '
        Me.NColorComboBox1.Location = New System.Drawing.Point(0, 0)
        Me.NColorComboBox1.Name = "NColorComboBox1"
        Me.NColorComboBox1.Size = New System.Drawing.Size(100, 22)
        Me.NColorComboBox1.TabIndex = 0
        '
        'NColorButton1
        '
        Me.NColorButton1.ArrowClickOptions = False
        Me.NColorButton1.ArrowWidth = 14
        Me.NColorButton1.Location = New System.Drawing.Point(0, 0)
        Me.NColorButton1.Name = "NColorButton1"
        Me.NColorButton1.Size = New System.Drawing.Size(75, 23)
        Me.NColorButton1.TabIndex = 0
        '
        'TabPageApplication
        '
        Me.TabPageApplication.AutoSize = True
        Me.TabPageApplication.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPageApplication.Controls.Add(Me.TableLayoutPanel8)
        Me.TabPageApplication.Location = New System.Drawing.Point(4, 29)
        Me.TabPageApplication.Name = "TabPageApplication"
        Me.TabPageApplication.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageApplication.Size = New System.Drawing.Size(367, 507)
        Me.TabPageApplication.TabIndex = 8
        Me.TabPageApplication.Text = "Application"
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.AutoSize = True
        Me.TableLayoutPanel8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel8.ColumnCount = 2
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.LabelApplicationName, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.btnGeneratePackage, 0, 6)
        Me.TableLayoutPanel8.Controls.Add(Me.lblApplicationLogo, 0, 2)
        Me.TableLayoutPanel8.Controls.Add(Me.TextBoxIcon, 0, 5)
        Me.TableLayoutPanel8.Controls.Add(Me.btnLogo, 1, 2)
        Me.TableLayoutPanel8.Controls.Add(Me.btnIcon, 1, 4)
        Me.TableLayoutPanel8.Controls.Add(Me.TextBoxLogo, 0, 3)
        Me.TableLayoutPanel8.Controls.Add(Me.lblApplicationIcon, 0, 4)
        Me.TableLayoutPanel8.Controls.Add(Me.lblResult, 0, 7)
        Me.TableLayoutPanel8.Controls.Add(Me.TextBoxName, 0, 1)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel8.MinimumSize = New System.Drawing.Size(361, 358)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 8
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(361, 501)
        Me.TableLayoutPanel8.TabIndex = 77
        '
        'LabelApplicationName
        '
        Me.LabelApplicationName.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LabelApplicationName.AutoSize = True
        Me.LabelApplicationName.Location = New System.Drawing.Point(3, 0)
        Me.LabelApplicationName.Name = "LabelApplicationName"
        Me.LabelApplicationName.Size = New System.Drawing.Size(93, 13)
        Me.LabelApplicationName.TabIndex = 67
        Me.LabelApplicationName.Text = "Application Name:"
        '
        'btnGeneratePackage
        '
        Me.TableLayoutPanel8.SetColumnSpan(Me.btnGeneratePackage, 2)
        Me.btnGeneratePackage.Location = New System.Drawing.Point(3, 152)
        Me.btnGeneratePackage.Name = "btnGeneratePackage"
        Me.btnGeneratePackage.Size = New System.Drawing.Size(150, 23)
        Me.btnGeneratePackage.TabIndex = 75
        Me.btnGeneratePackage.Text = "Generate Package"
        Me.btnGeneratePackage.UseVisualStyleBackColor = False
        '
        'lblApplicationLogo
        '
        Me.lblApplicationLogo.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblApplicationLogo.AutoSize = True
        Me.lblApplicationLogo.Location = New System.Drawing.Point(3, 47)
        Me.lblApplicationLogo.Name = "lblApplicationLogo"
        Me.lblApplicationLogo.Size = New System.Drawing.Size(89, 13)
        Me.lblApplicationLogo.TabIndex = 69
        Me.lblApplicationLogo.Text = "Application Logo:"
        '
        'TextBoxIcon
        '
        Me.TextBoxIcon.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.TableLayoutPanel8.SetColumnSpan(Me.TextBoxIcon, 2)
        Me.TextBoxIcon.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxIcon.Location = New System.Drawing.Point(3, 126)
        Me.TextBoxIcon.Name = "TextBoxIcon"
        Me.TextBoxIcon.Size = New System.Drawing.Size(264, 20)
        Me.TextBoxIcon.TabIndex = 74
        '
        'btnLogo
        '
        Me.btnLogo.Location = New System.Drawing.Point(183, 42)
        Me.btnLogo.Name = "btnLogo"
        Me.btnLogo.Size = New System.Drawing.Size(75, 23)
        Me.btnLogo.TabIndex = 70
        Me.btnLogo.Text = "Browse"
        Me.btnLogo.UseVisualStyleBackColor = False
        '
        'btnIcon
        '
        Me.btnIcon.Location = New System.Drawing.Point(183, 97)
        Me.btnIcon.Name = "btnIcon"
        Me.btnIcon.Size = New System.Drawing.Size(75, 23)
        Me.btnIcon.TabIndex = 72
        Me.btnIcon.Text = "Browse"
        Me.btnIcon.UseVisualStyleBackColor = False
        '
        'TextBoxLogo
        '
        Me.TextBoxLogo.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.TableLayoutPanel8.SetColumnSpan(Me.TextBoxLogo, 2)
        Me.TextBoxLogo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxLogo.Location = New System.Drawing.Point(3, 71)
        Me.TextBoxLogo.Name = "TextBoxLogo"
        Me.TextBoxLogo.Size = New System.Drawing.Size(264, 20)
        Me.TextBoxLogo.TabIndex = 73
        '
        'lblApplicationIcon
        '
        Me.lblApplicationIcon.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblApplicationIcon.AutoSize = True
        Me.lblApplicationIcon.Location = New System.Drawing.Point(3, 102)
        Me.lblApplicationIcon.Name = "lblApplicationIcon"
        Me.lblApplicationIcon.Size = New System.Drawing.Size(86, 13)
        Me.lblApplicationIcon.TabIndex = 71
        Me.lblApplicationIcon.Text = "Application Icon:"
        '
        'lblResult
        '
        Me.TableLayoutPanel8.SetColumnSpan(Me.lblResult, 2)
        Me.lblResult.Location = New System.Drawing.Point(3, 178)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(267, 180)
        Me.lblResult.TabIndex = 76
        Me.lblResult.Text = "Generating package"
        Me.lblResult.Visible = False
        '
        'TextBoxName
        '
        Me.TextBoxName.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.TextBoxName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxName.Location = New System.Drawing.Point(3, 16)
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxName.TabIndex = 68
        '
        'tbpNews
        '
        Me.tbpNews.AutoSize = True
        Me.tbpNews.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tbpNews.Controls.Add(Me.TableLayoutPanel7)
        Me.tbpNews.Location = New System.Drawing.Point(4, 29)
        Me.tbpNews.Name = "tbpNews"
        Me.tbpNews.Size = New System.Drawing.Size(367, 507)
        Me.tbpNews.TabIndex = 9
        Me.tbpNews.Text = "News & Blotter"
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.AutoSize = True
        Me.TableLayoutPanel7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel7.ColumnCount = 1
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.cbxNewsUseTheme, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.GroupBoxShortLong, 0, 3)
        Me.TableLayoutPanel7.Controls.Add(Me.TableBlotter, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.GroupBoxProfitLossBkg, 0, 2)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 4
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(367, 507)
        Me.TableLayoutPanel7.TabIndex = 112
        '
        'cbxNewsUseTheme
        '
        Me.cbxNewsUseTheme.AutoSize = True
        Me.cbxNewsUseTheme.ButtonProperties.BorderOffset = 2
        Me.cbxNewsUseTheme.Checked = True
        Me.cbxNewsUseTheme.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxNewsUseTheme.Location = New System.Drawing.Point(3, 3)
        Me.cbxNewsUseTheme.Name = "cbxNewsUseTheme"
        Me.cbxNewsUseTheme.Size = New System.Drawing.Size(81, 17)
        Me.cbxNewsUseTheme.TabIndex = 111
        Me.cbxNewsUseTheme.Text = "Use Theme"
        '
        'GroupBoxShortLong
        '
        Me.GroupBoxShortLong.Controls.Add(Me.TableLayoutPanelLS)
        Me.GroupBoxShortLong.Location = New System.Drawing.Point(3, 300)
        Me.GroupBoxShortLong.Name = "GroupBoxShortLong"
        Me.GroupBoxShortLong.Size = New System.Drawing.Size(313, 84)
        Me.GroupBoxShortLong.TabIndex = 110
        Me.GroupBoxShortLong.TabStop = False
        Me.GroupBoxShortLong.Text = "Background of short/long positions "
        '
        'TableLayoutPanelLS
        '
        Me.TableLayoutPanelLS.AutoSize = True
        Me.TableLayoutPanelLS.ColumnCount = 2
        Me.TableLayoutPanelLS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelLS.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelLS.Controls.Add(Me.btnShort, 1, 1)
        Me.TableLayoutPanelLS.Controls.Add(Me.btnLong, 1, 0)
        Me.TableLayoutPanelLS.Controls.Add(Me.lblLong, 0, 0)
        Me.TableLayoutPanelLS.Controls.Add(Me.lblShort, 0, 1)
        Me.TableLayoutPanelLS.Location = New System.Drawing.Point(10, 18)
        Me.TableLayoutPanelLS.Name = "TableLayoutPanelLS"
        Me.TableLayoutPanelLS.RowCount = 2
        Me.TableLayoutPanelLS.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelLS.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelLS.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelLS.Size = New System.Drawing.Size(273, 59)
        Me.TableLayoutPanelLS.TabIndex = 70
        '
        'btnShort
        '
        Me.btnShort.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnShort.Location = New System.Drawing.Point(41, 32)
        Me.btnShort.Name = "btnShort"
        Me.btnShort.Size = New System.Drawing.Size(75, 23)
        Me.btnShort.TabIndex = 69
        Me.btnShort.Text = "Change"
        Me.btnShort.UseVisualStyleBackColor = False
        '
        'btnLong
        '
        Me.btnLong.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnLong.AutoEllipsis = True
        Me.btnLong.Location = New System.Drawing.Point(41, 3)
        Me.btnLong.Name = "btnLong"
        Me.btnLong.Size = New System.Drawing.Size(75, 23)
        Me.btnLong.TabIndex = 67
        Me.btnLong.Text = "Change"
        Me.btnLong.UseVisualStyleBackColor = False
        '
        'lblLong
        '
        Me.lblLong.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblLong.AutoSize = True
        Me.lblLong.Location = New System.Drawing.Point(3, 8)
        Me.lblLong.Name = "lblLong"
        Me.lblLong.Size = New System.Drawing.Size(31, 13)
        Me.lblLong.TabIndex = 66
        Me.lblLong.Text = "Long"
        '
        'lblShort
        '
        Me.lblShort.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblShort.AutoSize = True
        Me.lblShort.Location = New System.Drawing.Point(3, 37)
        Me.lblShort.Name = "lblShort"
        Me.lblShort.Size = New System.Drawing.Size(32, 13)
        Me.lblShort.TabIndex = 68
        Me.lblShort.Text = "Short"
        '
        'TableBlotter
        '
        Me.TableBlotter.AutoSize = True
        Me.TableBlotter.ColumnCount = 2
        Me.TableBlotter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableBlotter.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableBlotter.Controls.Add(Me.lblBlotterBackGroundOdd, 0, 0)
        Me.TableBlotter.Controls.Add(Me.lblBlotterForeGroundOdd, 0, 1)
        Me.TableBlotter.Controls.Add(Me.lblBlotterBackGroundEven, 0, 2)
        Me.TableBlotter.Controls.Add(Me.btnBlotterSelectedForeGround, 1, 5)
        Me.TableBlotter.Controls.Add(Me.lblBlotterForeGroundEven, 0, 3)
        Me.TableBlotter.Controls.Add(Me.btnBlotterSelectedBackGround, 1, 4)
        Me.TableBlotter.Controls.Add(Me.lblBlotterSelectedBackGround, 0, 4)
        Me.TableBlotter.Controls.Add(Me.btnBlotterBackGroundEven, 1, 2)
        Me.TableBlotter.Controls.Add(Me.lblBlotterSelectedForeGround, 0, 5)
        Me.TableBlotter.Controls.Add(Me.btnBlotterBackGroundOdd, 1, 0)
        Me.TableBlotter.Controls.Add(Me.btnBlotterForeGroundOdd, 1, 1)
        Me.TableBlotter.Controls.Add(Me.btnBlotterEvenForeGround, 1, 3)
        Me.TableBlotter.Location = New System.Drawing.Point(3, 26)
        Me.TableBlotter.Name = "TableBlotter"
        Me.TableBlotter.RowCount = 6
        Me.TableBlotter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableBlotter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableBlotter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableBlotter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableBlotter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableBlotter.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableBlotter.Size = New System.Drawing.Size(197, 174)
        Me.TableBlotter.TabIndex = 108
        '
        'lblBlotterBackGroundOdd
        '
        Me.lblBlotterBackGroundOdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBlotterBackGroundOdd.AutoSize = True
        Me.lblBlotterBackGroundOdd.Location = New System.Drawing.Point(3, 8)
        Me.lblBlotterBackGroundOdd.Name = "lblBlotterBackGroundOdd"
        Me.lblBlotterBackGroundOdd.Size = New System.Drawing.Size(88, 13)
        Me.lblBlotterBackGroundOdd.TabIndex = 90
        Me.lblBlotterBackGroundOdd.Text = "Odd Background"
        '
        'lblBlotterForeGroundOdd
        '
        Me.lblBlotterForeGroundOdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBlotterForeGroundOdd.AutoSize = True
        Me.lblBlotterForeGroundOdd.Location = New System.Drawing.Point(3, 37)
        Me.lblBlotterForeGroundOdd.Name = "lblBlotterForeGroundOdd"
        Me.lblBlotterForeGroundOdd.Size = New System.Drawing.Size(84, 13)
        Me.lblBlotterForeGroundOdd.TabIndex = 94
        Me.lblBlotterForeGroundOdd.Text = "Odd Foreground"
        '
        'lblBlotterBackGroundEven
        '
        Me.lblBlotterBackGroundEven.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBlotterBackGroundEven.AutoSize = True
        Me.lblBlotterBackGroundEven.Location = New System.Drawing.Point(3, 66)
        Me.lblBlotterBackGroundEven.Name = "lblBlotterBackGroundEven"
        Me.lblBlotterBackGroundEven.Size = New System.Drawing.Size(93, 13)
        Me.lblBlotterBackGroundEven.TabIndex = 92
        Me.lblBlotterBackGroundEven.Text = "Even Background"
        '
        'btnBlotterSelectedForeGround
        '
        Me.btnBlotterSelectedForeGround.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnBlotterSelectedForeGround.Location = New System.Drawing.Point(119, 148)
        Me.btnBlotterSelectedForeGround.Name = "btnBlotterSelectedForeGround"
        Me.btnBlotterSelectedForeGround.Size = New System.Drawing.Size(75, 23)
        Me.btnBlotterSelectedForeGround.TabIndex = 101
        Me.btnBlotterSelectedForeGround.Text = "Change"
        Me.btnBlotterSelectedForeGround.UseVisualStyleBackColor = False
        '
        'lblBlotterForeGroundEven
        '
        Me.lblBlotterForeGroundEven.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBlotterForeGroundEven.AutoSize = True
        Me.lblBlotterForeGroundEven.Location = New System.Drawing.Point(3, 95)
        Me.lblBlotterForeGroundEven.Name = "lblBlotterForeGroundEven"
        Me.lblBlotterForeGroundEven.Size = New System.Drawing.Size(89, 13)
        Me.lblBlotterForeGroundEven.TabIndex = 96
        Me.lblBlotterForeGroundEven.Text = "Even Foreground"
        '
        'btnBlotterSelectedBackGround
        '
        Me.btnBlotterSelectedBackGround.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnBlotterSelectedBackGround.Location = New System.Drawing.Point(119, 119)
        Me.btnBlotterSelectedBackGround.Name = "btnBlotterSelectedBackGround"
        Me.btnBlotterSelectedBackGround.Size = New System.Drawing.Size(75, 23)
        Me.btnBlotterSelectedBackGround.TabIndex = 99
        Me.btnBlotterSelectedBackGround.Text = "Change"
        Me.btnBlotterSelectedBackGround.UseVisualStyleBackColor = False
        '
        'lblBlotterSelectedBackGround
        '
        Me.lblBlotterSelectedBackGround.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBlotterSelectedBackGround.AutoSize = True
        Me.lblBlotterSelectedBackGround.Location = New System.Drawing.Point(3, 124)
        Me.lblBlotterSelectedBackGround.Name = "lblBlotterSelectedBackGround"
        Me.lblBlotterSelectedBackGround.Size = New System.Drawing.Size(110, 13)
        Me.lblBlotterSelectedBackGround.TabIndex = 98
        Me.lblBlotterSelectedBackGround.Text = "Selected Background"
        '
        'btnBlotterBackGroundEven
        '
        Me.btnBlotterBackGroundEven.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnBlotterBackGroundEven.Location = New System.Drawing.Point(119, 61)
        Me.btnBlotterBackGroundEven.Name = "btnBlotterBackGroundEven"
        Me.btnBlotterBackGroundEven.Size = New System.Drawing.Size(75, 23)
        Me.btnBlotterBackGroundEven.TabIndex = 93
        Me.btnBlotterBackGroundEven.Text = "Change"
        Me.btnBlotterBackGroundEven.UseVisualStyleBackColor = False
        '
        'lblBlotterSelectedForeGround
        '
        Me.lblBlotterSelectedForeGround.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBlotterSelectedForeGround.AutoSize = True
        Me.lblBlotterSelectedForeGround.Location = New System.Drawing.Point(3, 153)
        Me.lblBlotterSelectedForeGround.Name = "lblBlotterSelectedForeGround"
        Me.lblBlotterSelectedForeGround.Size = New System.Drawing.Size(106, 13)
        Me.lblBlotterSelectedForeGround.TabIndex = 100
        Me.lblBlotterSelectedForeGround.Text = "Selected Foreground"
        '
        'btnBlotterBackGroundOdd
        '
        Me.btnBlotterBackGroundOdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnBlotterBackGroundOdd.Location = New System.Drawing.Point(119, 3)
        Me.btnBlotterBackGroundOdd.Name = "btnBlotterBackGroundOdd"
        Me.btnBlotterBackGroundOdd.Size = New System.Drawing.Size(75, 23)
        Me.btnBlotterBackGroundOdd.TabIndex = 91
        Me.btnBlotterBackGroundOdd.Text = "Change"
        Me.btnBlotterBackGroundOdd.UseVisualStyleBackColor = False
        '
        'btnBlotterForeGroundOdd
        '
        Me.btnBlotterForeGroundOdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnBlotterForeGroundOdd.Location = New System.Drawing.Point(119, 32)
        Me.btnBlotterForeGroundOdd.Name = "btnBlotterForeGroundOdd"
        Me.btnBlotterForeGroundOdd.Size = New System.Drawing.Size(75, 23)
        Me.btnBlotterForeGroundOdd.TabIndex = 95
        Me.btnBlotterForeGroundOdd.Text = "Change"
        Me.btnBlotterForeGroundOdd.UseVisualStyleBackColor = False
        '
        'btnBlotterEvenForeGround
        '
        Me.btnBlotterEvenForeGround.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnBlotterEvenForeGround.AutoSize = True
        Me.btnBlotterEvenForeGround.Location = New System.Drawing.Point(119, 90)
        Me.btnBlotterEvenForeGround.Name = "btnBlotterEvenForeGround"
        Me.btnBlotterEvenForeGround.Size = New System.Drawing.Size(75, 23)
        Me.btnBlotterEvenForeGround.TabIndex = 97
        Me.btnBlotterEvenForeGround.Text = "Change"
        Me.btnBlotterEvenForeGround.UseVisualStyleBackColor = False
        '
        'GroupBoxProfitLossBkg
        '
        Me.GroupBoxProfitLossBkg.Controls.Add(Me.TableLayoutPanelPL)
        Me.GroupBoxProfitLossBkg.Location = New System.Drawing.Point(3, 206)
        Me.GroupBoxProfitLossBkg.Name = "GroupBoxProfitLossBkg"
        Me.GroupBoxProfitLossBkg.Size = New System.Drawing.Size(312, 88)
        Me.GroupBoxProfitLossBkg.TabIndex = 109
        Me.GroupBoxProfitLossBkg.TabStop = False
        Me.GroupBoxProfitLossBkg.Text = "Background of profit/loss "
        '
        'TableLayoutPanelPL
        '
        Me.TableLayoutPanelPL.AutoSize = True
        Me.TableLayoutPanelPL.ColumnCount = 2
        Me.TableLayoutPanelPL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelPL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelPL.Controls.Add(Me.btnLoss, 1, 1)
        Me.TableLayoutPanelPL.Controls.Add(Me.btnProfit, 1, 0)
        Me.TableLayoutPanelPL.Controls.Add(Me.lblProfit, 0, 0)
        Me.TableLayoutPanelPL.Controls.Add(Me.lblLoss, 0, 1)
        Me.TableLayoutPanelPL.Location = New System.Drawing.Point(9, 19)
        Me.TableLayoutPanelPL.Name = "TableLayoutPanelPL"
        Me.TableLayoutPanelPL.RowCount = 2
        Me.TableLayoutPanelPL.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelPL.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelPL.Size = New System.Drawing.Size(273, 62)
        Me.TableLayoutPanelPL.TabIndex = 71
        '
        'btnLoss
        '
        Me.btnLoss.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnLoss.AutoEllipsis = True
        Me.btnLoss.Location = New System.Drawing.Point(40, 34)
        Me.btnLoss.Name = "btnLoss"
        Me.btnLoss.Size = New System.Drawing.Size(75, 23)
        Me.btnLoss.TabIndex = 69
        Me.btnLoss.Text = "Change"
        Me.btnLoss.UseVisualStyleBackColor = False
        '
        'btnProfit
        '
        Me.btnProfit.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.btnProfit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnProfit.Location = New System.Drawing.Point(40, 3)
        Me.btnProfit.Name = "btnProfit"
        Me.btnProfit.Size = New System.Drawing.Size(75, 23)
        Me.btnProfit.TabIndex = 67
        Me.btnProfit.Text = "Change"
        Me.btnProfit.UseVisualStyleBackColor = False
        '
        'lblProfit
        '
        Me.lblProfit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblProfit.AutoSize = True
        Me.lblProfit.Location = New System.Drawing.Point(3, 8)
        Me.lblProfit.Name = "lblProfit"
        Me.lblProfit.Size = New System.Drawing.Size(31, 13)
        Me.lblProfit.TabIndex = 66
        Me.lblProfit.Text = "Profit"
        '
        'lblLoss
        '
        Me.lblLoss.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblLoss.AutoSize = True
        Me.lblLoss.Location = New System.Drawing.Point(3, 39)
        Me.lblLoss.Name = "lblLoss"
        Me.lblLoss.Size = New System.Drawing.Size(29, 13)
        Me.lblLoss.TabIndex = 68
        Me.lblLoss.Text = "Loss"
        '
        'tbpChart
        '
        Me.tbpChart.AutoSize = True
        Me.tbpChart.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tbpChart.Controls.Add(Me.TableLayoutPanelChart)
        Me.tbpChart.Location = New System.Drawing.Point(4, 29)
        Me.tbpChart.Name = "tbpChart"
        Me.tbpChart.Size = New System.Drawing.Size(367, 507)
        Me.tbpChart.TabIndex = 2
        Me.tbpChart.Text = "Chart"
        '
        'TableLayoutPanelChart
        '
        Me.TableLayoutPanelChart.AutoSize = True
        Me.TableLayoutPanelChart.ColumnCount = 2
        Me.TableLayoutPanelChart.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelChart.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelChart.Controls.Add(Me.lblChartBGColor, 0, 0)
        Me.TableLayoutPanelChart.Controls.Add(Me.lblDownTickColor, 0, 5)
        Me.TableLayoutPanelChart.Controls.Add(Me.lblChartBGColor2, 0, 1)
        Me.TableLayoutPanelChart.Controls.Add(Me.lblChartFGColor, 0, 2)
        Me.TableLayoutPanelChart.Controls.Add(Me.lblChartGridColor, 0, 3)
        Me.TableLayoutPanelChart.Controls.Add(Me.lblChartUpTickColor, 0, 4)
        Me.TableLayoutPanelChart.Controls.Add(Me.btnChartBGColor, 1, 0)
        Me.TableLayoutPanelChart.Controls.Add(Me.btnChartBGColor2, 1, 1)
        Me.TableLayoutPanelChart.Controls.Add(Me.btnChartFGColor, 1, 2)
        Me.TableLayoutPanelChart.Controls.Add(Me.btnChartGridColor, 1, 3)
        Me.TableLayoutPanelChart.Controls.Add(Me.btnChartUpTickColor, 1, 4)
        Me.TableLayoutPanelChart.Controls.Add(Me.btnChartDownTickColor, 1, 5)
        Me.TableLayoutPanelChart.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelChart.Name = "TableLayoutPanelChart"
        Me.TableLayoutPanelChart.RowCount = 6
        Me.TableLayoutPanelChart.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelChart.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelChart.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelChart.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelChart.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelChart.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanelChart.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelChart.Size = New System.Drawing.Size(367, 169)
        Me.TableLayoutPanelChart.TabIndex = 56
        '
        'lblChartBGColor
        '
        Me.lblChartBGColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblChartBGColor.AutoSize = True
        Me.lblChartBGColor.Location = New System.Drawing.Point(3, 7)
        Me.lblChartBGColor.Name = "lblChartBGColor"
        Me.lblChartBGColor.Size = New System.Drawing.Size(92, 13)
        Me.lblChartBGColor.TabIndex = 46
        Me.lblChartBGColor.Text = "Background Color"
        '
        'lblDownTickColor
        '
        Me.lblDownTickColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDownTickColor.AutoSize = True
        Me.lblDownTickColor.Location = New System.Drawing.Point(3, 148)
        Me.lblDownTickColor.Name = "lblDownTickColor"
        Me.lblDownTickColor.Size = New System.Drawing.Size(86, 13)
        Me.lblDownTickColor.TabIndex = 54
        Me.lblDownTickColor.Text = "Down Tick Color"
        '
        'lblChartBGColor2
        '
        Me.lblChartBGColor2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblChartBGColor2.AutoSize = True
        Me.lblChartBGColor2.Location = New System.Drawing.Point(3, 35)
        Me.lblChartBGColor2.Name = "lblChartBGColor2"
        Me.lblChartBGColor2.Size = New System.Drawing.Size(92, 13)
        Me.lblChartBGColor2.TabIndex = 46
        Me.lblChartBGColor2.Text = "Background Color"
        '
        'lblChartFGColor
        '
        Me.lblChartFGColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblChartFGColor.AutoSize = True
        Me.lblChartFGColor.Location = New System.Drawing.Point(3, 63)
        Me.lblChartFGColor.Name = "lblChartFGColor"
        Me.lblChartFGColor.Size = New System.Drawing.Size(88, 13)
        Me.lblChartFGColor.TabIndex = 48
        Me.lblChartFGColor.Text = "Foreground Color"
        '
        'lblChartGridColor
        '
        Me.lblChartGridColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblChartGridColor.AutoSize = True
        Me.lblChartGridColor.Location = New System.Drawing.Point(3, 91)
        Me.lblChartGridColor.Name = "lblChartGridColor"
        Me.lblChartGridColor.Size = New System.Drawing.Size(53, 13)
        Me.lblChartGridColor.TabIndex = 50
        Me.lblChartGridColor.Text = "Grid Color"
        '
        'lblChartUpTickColor
        '
        Me.lblChartUpTickColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblChartUpTickColor.AutoSize = True
        Me.lblChartUpTickColor.Location = New System.Drawing.Point(3, 119)
        Me.lblChartUpTickColor.Name = "lblChartUpTickColor"
        Me.lblChartUpTickColor.Size = New System.Drawing.Size(72, 13)
        Me.lblChartUpTickColor.TabIndex = 52
        Me.lblChartUpTickColor.Text = "Up Tick Color"
        '
        'btnChartBGColor
        '
        Me.btnChartBGColor.ArrowClickOptions = False
        Me.btnChartBGColor.ArrowWidth = 14
        Me.btnChartBGColor.Location = New System.Drawing.Point(101, 3)
        Me.btnChartBGColor.Name = "btnChartBGColor"
        Me.btnChartBGColor.Size = New System.Drawing.Size(119, 22)
        Me.btnChartBGColor.TabIndex = 101
        Me.btnChartBGColor.UseVisualStyleBackColor = False
        '
        'btnChartBGColor2
        '
        Me.btnChartBGColor2.ArrowClickOptions = False
        Me.btnChartBGColor2.ArrowWidth = 14
        Me.btnChartBGColor2.Location = New System.Drawing.Point(101, 31)
        Me.btnChartBGColor2.Name = "btnChartBGColor2"
        Me.btnChartBGColor2.Size = New System.Drawing.Size(119, 22)
        Me.btnChartBGColor2.TabIndex = 102
        Me.btnChartBGColor2.UseVisualStyleBackColor = False
        '
        'btnChartFGColor
        '
        Me.btnChartFGColor.ArrowClickOptions = False
        Me.btnChartFGColor.ArrowWidth = 14
        Me.btnChartFGColor.Location = New System.Drawing.Point(101, 59)
        Me.btnChartFGColor.Name = "btnChartFGColor"
        Me.btnChartFGColor.Size = New System.Drawing.Size(119, 22)
        Me.btnChartFGColor.TabIndex = 103
        Me.btnChartFGColor.UseVisualStyleBackColor = False
        '
        'btnChartGridColor
        '
        Me.btnChartGridColor.ArrowClickOptions = False
        Me.btnChartGridColor.ArrowWidth = 14
        Me.btnChartGridColor.Location = New System.Drawing.Point(101, 87)
        Me.btnChartGridColor.Name = "btnChartGridColor"
        Me.btnChartGridColor.Size = New System.Drawing.Size(119, 22)
        Me.btnChartGridColor.TabIndex = 104
        Me.btnChartGridColor.UseVisualStyleBackColor = False
        '
        'btnChartUpTickColor
        '
        Me.btnChartUpTickColor.ArrowClickOptions = False
        Me.btnChartUpTickColor.ArrowWidth = 14
        Me.btnChartUpTickColor.Location = New System.Drawing.Point(101, 115)
        Me.btnChartUpTickColor.Name = "btnChartUpTickColor"
        Me.btnChartUpTickColor.Size = New System.Drawing.Size(119, 22)
        Me.btnChartUpTickColor.TabIndex = 105
        Me.btnChartUpTickColor.UseVisualStyleBackColor = False
        '
        'btnChartDownTickColor
        '
        Me.btnChartDownTickColor.ArrowClickOptions = False
        Me.btnChartDownTickColor.ArrowWidth = 14
        Me.btnChartDownTickColor.Location = New System.Drawing.Point(101, 143)
        Me.btnChartDownTickColor.Name = "btnChartDownTickColor"
        Me.btnChartDownTickColor.Size = New System.Drawing.Size(119, 23)
        Me.btnChartDownTickColor.TabIndex = 106
        Me.btnChartDownTickColor.UseVisualStyleBackColor = False
        '
        'tbpThemes
        '
        Me.tbpThemes.AutoSize = True
        Me.tbpThemes.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tbpThemes.Controls.Add(Me.TableLayoutPanel5)
        Me.tbpThemes.Location = New System.Drawing.Point(4, 29)
        Me.tbpThemes.Name = "tbpThemes"
        Me.tbpThemes.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpThemes.Size = New System.Drawing.Size(367, 172)
        Me.tbpThemes.TabIndex = 10
        Me.tbpThemes.Text = "Themes"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.AutoSize = True
        Me.TableLayoutPanel5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.cbxWindowFrame, 0, 4)
        Me.TableLayoutPanel5.Controls.Add(Me.btnModifyTheme, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.lblWindowFrame, 0, 3)
        Me.TableLayoutPanel5.Controls.Add(Me.lblTheme, 0, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel5.MinimumSize = New System.Drawing.Size(106, 110)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 5
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(361, 166)
        Me.TableLayoutPanel5.TabIndex = 5
        '
        'cbxWindowFrame
        '
        Me.cbxWindowFrame.Location = New System.Drawing.Point(3, 79)
        Me.cbxWindowFrame.Name = "cbxWindowFrame"
        Me.cbxWindowFrame.Size = New System.Drawing.Size(100, 18)
        Me.cbxWindowFrame.TabIndex = 4
        Me.cbxWindowFrame.Text = "NComboBox1"
        '
        'btnModifyTheme
        '
        Me.btnModifyTheme.AutoSize = True
        Me.btnModifyTheme.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnModifyTheme.Location = New System.Drawing.Point(3, 22)
        Me.btnModifyTheme.Margin = New System.Windows.Forms.Padding(3, 3, 3, 12)
        Me.btnModifyTheme.Name = "btnModifyTheme"
        Me.btnModifyTheme.Size = New System.Drawing.Size(54, 23)
        Me.btnModifyTheme.TabIndex = 0
        Me.btnModifyTheme.Text = "Modify  "
        Me.btnModifyTheme.UseVisualStyleBackColor = False
        '
        'lblWindowFrame
        '
        Me.lblWindowFrame.AutoSize = True
        Me.lblWindowFrame.Location = New System.Drawing.Point(3, 60)
        Me.lblWindowFrame.Margin = New System.Windows.Forms.Padding(3)
        Me.lblWindowFrame.Name = "lblWindowFrame"
        Me.lblWindowFrame.Size = New System.Drawing.Size(81, 13)
        Me.lblWindowFrame.TabIndex = 3
        Me.lblWindowFrame.Text = "Window Frame:"
        '
        'lblTheme
        '
        Me.lblTheme.AutoSize = True
        Me.lblTheme.Location = New System.Drawing.Point(3, 3)
        Me.lblTheme.Margin = New System.Windows.Forms.Padding(3)
        Me.lblTheme.Name = "lblTheme"
        Me.lblTheme.Size = New System.Drawing.Size(80, 13)
        Me.lblTheme.TabIndex = 2
        Me.lblTheme.Text = "Current Theme:"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabControl1.Controls.Add(Me.tbpThemes)
        Me.TabControl1.Controls.Add(Me.tbpInstruments)
        Me.TabControl1.Controls.Add(Me.tbpChart)
        Me.TabControl1.Controls.Add(Me.tbpNews)
        Me.TabControl1.Controls.Add(Me.TabPageApplication)
        Me.TabControl1.Location = New System.Drawing.Point(3, 4)
        Me.TabControl1.MinimumSize = New System.Drawing.Size(0, 205)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.TabControl1.Selectable = True
        Me.TabControl1.SelectedIndex = 1
        Me.TabControl1.Size = New System.Drawing.Size(375, 540)
        Me.TabControl1.TabIndex = 46
        '
        'tbpInstruments
        '
        Me.tbpInstruments.AutoSize = True
        Me.tbpInstruments.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tbpInstruments.Controls.Add(Me.TableLayoutPanel1)
        Me.tbpInstruments.Controls.Add(Me.TableLayoutPanel13)
        Me.tbpInstruments.Location = New System.Drawing.Point(4, 29)
        Me.tbpInstruments.Margin = New System.Windows.Forms.Padding(0)
        Me.tbpInstruments.Name = "tbpInstruments"
        Me.tbpInstruments.Size = New System.Drawing.Size(367, 507)
        Me.tbpInstruments.TabIndex = 0
        Me.tbpInstruments.Text = "Instruments"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanelInstruments, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CurrencyItemCtrl1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(367, 507)
        Me.TableLayoutPanel1.TabIndex = 53
        '
        'TableLayoutPanelInstruments
        '
        Me.TableLayoutPanelInstruments.AutoSize = True
        Me.TableLayoutPanelInstruments.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelInstruments.ColumnCount = 1
        Me.TableLayoutPanelInstruments.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelInstruments.Controls.Add(Me.cbxUseThemeInstruments, 0, 1)
        Me.TableLayoutPanelInstruments.Controls.Add(Me.TableInstruments, 0, 2)
        Me.TableLayoutPanelInstruments.Location = New System.Drawing.Point(0, 120)
        Me.TableLayoutPanelInstruments.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelInstruments.Name = "TableLayoutPanelInstruments"
        Me.TableLayoutPanelInstruments.RowCount = 3
        Me.TableLayoutPanelInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelInstruments.Size = New System.Drawing.Size(278, 397)
        Me.TableLayoutPanelInstruments.TabIndex = 52
        '
        'cbxUseThemeInstruments
        '
        Me.cbxUseThemeInstruments.AutoSize = True
        Me.cbxUseThemeInstruments.ButtonProperties.BorderOffset = 2
        Me.cbxUseThemeInstruments.Location = New System.Drawing.Point(1, 1)
        Me.cbxUseThemeInstruments.Margin = New System.Windows.Forms.Padding(1)
        Me.cbxUseThemeInstruments.Name = "cbxUseThemeInstruments"
        Me.cbxUseThemeInstruments.Size = New System.Drawing.Size(81, 17)
        Me.cbxUseThemeInstruments.TabIndex = 48
        Me.cbxUseThemeInstruments.Text = "Use Theme"
        '
        'TableInstruments
        '
        Me.TableInstruments.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TableInstruments.AutoSize = True
        Me.TableInstruments.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableInstruments.ColumnCount = 2
        Me.TableInstruments.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableInstruments.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableInstruments.Controls.Add(Me.ColorCtrlBGSelected, 1, 8)
        Me.TableInstruments.Controls.Add(Me.lblOneClick, 0, 11)
        Me.TableInstruments.Controls.Add(Me.ColorCtrlBorder, 1, 10)
        Me.TableInstruments.Controls.Add(Me.ColorCtrlSell, 1, 5)
        Me.TableInstruments.Controls.Add(Me.ColorCtrlOffer, 1, 4)
        Me.TableInstruments.Controls.Add(Me.ColorCtrlTitleBar, 1, 1)
        Me.TableInstruments.Controls.Add(Me.ColorCtrlBid, 1, 3)
        Me.TableInstruments.Controls.Add(Me.lblBuyColor, 0, 5)
        Me.TableInstruments.Controls.Add(Me.lblBidColor, 0, 3)
        Me.TableInstruments.Controls.Add(Me.lblSelectedBackgroundColor, 0, 8)
        Me.TableInstruments.Controls.Add(Me.lblOfferColor, 0, 4)
        Me.TableInstruments.Controls.Add(Me.lblBackgroundColorEven, 0, 7)
        Me.TableInstruments.Controls.Add(Me.lblTextColor, 0, 9)
        Me.TableInstruments.Controls.Add(Me.ColorCtrlTitleBarLeft, 1, 0)
        Me.TableInstruments.Controls.Add(Me.lblCurrency, 0, 0)
        Me.TableInstruments.Controls.Add(Me.lblTitleBarColor, 0, 1)
        Me.TableInstruments.Controls.Add(Me.lblBorderColor, 0, 10)
        Me.TableInstruments.Controls.Add(Me.lblBSelected, 0, 2)
        Me.TableInstruments.Controls.Add(Me.ColorCtrl1TitleBarSelected, 1, 2)
        Me.TableInstruments.Controls.Add(Me.ColorCtrlText, 1, 9)
        Me.TableInstruments.Controls.Add(Me.ColorCtrlBGPos, 1, 7)
        Me.TableInstruments.Controls.Add(Me.ColorCtrlBuy, 1, 6)
        Me.TableInstruments.Controls.Add(Me.lblSellColor, 0, 6)
        Me.TableInstruments.Controls.Add(Me.ColorCtrlOneClick, 1, 11)
        Me.TableInstruments.Location = New System.Drawing.Point(0, 19)
        Me.TableInstruments.Margin = New System.Windows.Forms.Padding(0)
        Me.TableInstruments.Name = "TableInstruments"
        Me.TableInstruments.RowCount = 12
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableInstruments.Size = New System.Drawing.Size(278, 378)
        Me.TableInstruments.TabIndex = 23
        '
        'ColorCtrlBGSelected
        '
        Me.ColorCtrlBGSelected.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ColorCtrlBGSelected.AutoSize = True
        Me.ColorCtrlBGSelected.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorCtrlBGSelected.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ColorCtrlBGSelected.Location = New System.Drawing.Point(77, 259)
        Me.ColorCtrlBGSelected.Name = "ColorCtrlBGSelected"
        Me.ColorCtrlBGSelected.Size = New System.Drawing.Size(198, 26)
        Me.ColorCtrlBGSelected.TabIndex = 37
        '
        'lblOneClick
        '
        Me.lblOneClick.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOneClick.AutoSize = True
        Me.lblOneClick.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOneClick.Location = New System.Drawing.Point(3, 355)
        Me.lblOneClick.Name = "lblOneClick"
        Me.lblOneClick.Size = New System.Drawing.Size(53, 13)
        Me.lblOneClick.TabIndex = 96
        Me.lblOneClick.Text = "One Click"
        '
        'ColorCtrlBorder
        '
        Me.ColorCtrlBorder.ArrowClickOptions = False
        Me.ColorCtrlBorder.ArrowWidth = 14
        Me.ColorCtrlBorder.Location = New System.Drawing.Point(77, 320)
        Me.ColorCtrlBorder.Name = "ColorCtrlBorder"
        Me.ColorCtrlBorder.ShowArrow = False
        Me.ColorCtrlBorder.Size = New System.Drawing.Size(75, 23)
        Me.ColorCtrlBorder.TabIndex = 95
        Me.ColorCtrlBorder.UseVisualStyleBackColor = False
        '
        'ColorCtrlSell
        '
        Me.ColorCtrlSell.AutoSize = True
        Me.ColorCtrlSell.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorCtrlSell.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ColorCtrlSell.Location = New System.Drawing.Point(77, 163)
        Me.ColorCtrlSell.Name = "ColorCtrlSell"
        Me.ColorCtrlSell.Size = New System.Drawing.Size(198, 26)
        Me.ColorCtrlSell.TabIndex = 49
        '
        'ColorCtrlOffer
        '
        Me.ColorCtrlOffer.AutoSize = True
        Me.ColorCtrlOffer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorCtrlOffer.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ColorCtrlOffer.Location = New System.Drawing.Point(77, 131)
        Me.ColorCtrlOffer.Name = "ColorCtrlOffer"
        Me.ColorCtrlOffer.Size = New System.Drawing.Size(198, 26)
        Me.ColorCtrlOffer.TabIndex = 39
        '
        'ColorCtrlTitleBar
        '
        Me.ColorCtrlTitleBar.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ColorCtrlTitleBar.AutoSize = True
        Me.ColorCtrlTitleBar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorCtrlTitleBar.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ColorCtrlTitleBar.Location = New System.Drawing.Point(77, 35)
        Me.ColorCtrlTitleBar.Name = "ColorCtrlTitleBar"
        Me.ColorCtrlTitleBar.Size = New System.Drawing.Size(198, 26)
        Me.ColorCtrlTitleBar.TabIndex = 34
        '
        'ColorCtrlBid
        '
        Me.ColorCtrlBid.AutoSize = True
        Me.ColorCtrlBid.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorCtrlBid.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ColorCtrlBid.Location = New System.Drawing.Point(77, 99)
        Me.ColorCtrlBid.Name = "ColorCtrlBid"
        Me.ColorCtrlBid.Size = New System.Drawing.Size(198, 26)
        Me.ColorCtrlBid.TabIndex = 38
        '
        'lblBuyColor
        '
        Me.lblBuyColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBuyColor.AutoSize = True
        Me.lblBuyColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuyColor.Location = New System.Drawing.Point(3, 169)
        Me.lblBuyColor.Name = "lblBuyColor"
        Me.lblBuyColor.Size = New System.Drawing.Size(14, 13)
        Me.lblBuyColor.TabIndex = 6
        Me.lblBuyColor.Text = "E"
        '
        'lblBidColor
        '
        Me.lblBidColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBidColor.AutoSize = True
        Me.lblBidColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBidColor.Location = New System.Drawing.Point(3, 105)
        Me.lblBidColor.Name = "lblBidColor"
        Me.lblBidColor.Size = New System.Drawing.Size(14, 13)
        Me.lblBidColor.TabIndex = 6
        Me.lblBidColor.Text = "C"
        '
        'lblSelectedBackgroundColor
        '
        Me.lblSelectedBackgroundColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSelectedBackgroundColor.AutoSize = True
        Me.lblSelectedBackgroundColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectedBackgroundColor.Location = New System.Drawing.Point(3, 265)
        Me.lblSelectedBackgroundColor.Name = "lblSelectedBackgroundColor"
        Me.lblSelectedBackgroundColor.Size = New System.Drawing.Size(15, 13)
        Me.lblSelectedBackgroundColor.TabIndex = 30
        Me.lblSelectedBackgroundColor.Text = "H"
        '
        'lblOfferColor
        '
        Me.lblOfferColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOfferColor.AutoSize = True
        Me.lblOfferColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOfferColor.Location = New System.Drawing.Point(3, 137)
        Me.lblOfferColor.Name = "lblOfferColor"
        Me.lblOfferColor.Size = New System.Drawing.Size(15, 13)
        Me.lblOfferColor.TabIndex = 7
        Me.lblOfferColor.Text = "D"
        '
        'lblBackgroundColorEven
        '
        Me.lblBackgroundColorEven.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBackgroundColorEven.AutoSize = True
        Me.lblBackgroundColorEven.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackgroundColorEven.Location = New System.Drawing.Point(3, 233)
        Me.lblBackgroundColorEven.Name = "lblBackgroundColorEven"
        Me.lblBackgroundColorEven.Size = New System.Drawing.Size(15, 13)
        Me.lblBackgroundColorEven.TabIndex = 26
        Me.lblBackgroundColorEven.Text = "G"
        '
        'lblTextColor
        '
        Me.lblTextColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblTextColor.AutoSize = True
        Me.lblTextColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTextColor.Location = New System.Drawing.Point(3, 296)
        Me.lblTextColor.Name = "lblTextColor"
        Me.lblTextColor.Size = New System.Drawing.Size(28, 13)
        Me.lblTextColor.TabIndex = 40
        Me.lblTextColor.Text = "Text"
        '
        'ColorCtrlTitleBarLeft
        '
        Me.ColorCtrlTitleBarLeft.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ColorCtrlTitleBarLeft.AutoSize = True
        Me.ColorCtrlTitleBarLeft.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorCtrlTitleBarLeft.Location = New System.Drawing.Point(77, 3)
        Me.ColorCtrlTitleBarLeft.Name = "ColorCtrlTitleBarLeft"
        Me.ColorCtrlTitleBarLeft.Size = New System.Drawing.Size(198, 26)
        Me.ColorCtrlTitleBarLeft.TabIndex = 32
        '
        'lblCurrency
        '
        Me.lblCurrency.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrency.Location = New System.Drawing.Point(3, 9)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(14, 13)
        Me.lblCurrency.TabIndex = 33
        Me.lblCurrency.Text = "A"
        '
        'lblTitleBarColor
        '
        Me.lblTitleBarColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblTitleBarColor.AutoSize = True
        Me.lblTitleBarColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleBarColor.Location = New System.Drawing.Point(3, 41)
        Me.lblTitleBarColor.Name = "lblTitleBarColor"
        Me.lblTitleBarColor.Size = New System.Drawing.Size(14, 13)
        Me.lblTitleBarColor.TabIndex = 24
        Me.lblTitleBarColor.Text = "B"
        '
        'lblBorderColor
        '
        Me.lblBorderColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBorderColor.AutoSize = True
        Me.lblBorderColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBorderColor.Location = New System.Drawing.Point(3, 325)
        Me.lblBorderColor.Name = "lblBorderColor"
        Me.lblBorderColor.Size = New System.Drawing.Size(65, 13)
        Me.lblBorderColor.TabIndex = 42
        Me.lblBorderColor.Text = "Border Color"
        '
        'lblBSelected
        '
        Me.lblBSelected.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBSelected.AutoSize = True
        Me.lblBSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBSelected.Location = New System.Drawing.Point(3, 73)
        Me.lblBSelected.Name = "lblBSelected"
        Me.lblBSelected.Size = New System.Drawing.Size(68, 13)
        Me.lblBSelected.TabIndex = 39
        Me.lblBSelected.Text = "B (Selected):"
        '
        'ColorCtrl1TitleBarSelected
        '
        Me.ColorCtrl1TitleBarSelected.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ColorCtrl1TitleBarSelected.AutoSize = True
        Me.ColorCtrl1TitleBarSelected.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorCtrl1TitleBarSelected.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ColorCtrl1TitleBarSelected.Location = New System.Drawing.Point(77, 67)
        Me.ColorCtrl1TitleBarSelected.Name = "ColorCtrl1TitleBarSelected"
        Me.ColorCtrl1TitleBarSelected.Size = New System.Drawing.Size(198, 26)
        Me.ColorCtrl1TitleBarSelected.TabIndex = 38
        '
        'ColorCtrlText
        '
        Me.ColorCtrlText.ArrowClickOptions = False
        Me.ColorCtrlText.ArrowWidth = 14
        Me.ColorCtrlText.Location = New System.Drawing.Point(77, 291)
        Me.ColorCtrlText.Name = "ColorCtrlText"
        Me.ColorCtrlText.ShowArrow = False
        Me.ColorCtrlText.Size = New System.Drawing.Size(75, 23)
        Me.ColorCtrlText.TabIndex = 94
        Me.ColorCtrlText.UseVisualStyleBackColor = False
        '
        'ColorCtrlBGPos
        '
        Me.ColorCtrlBGPos.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ColorCtrlBGPos.AutoSize = True
        Me.ColorCtrlBGPos.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorCtrlBGPos.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ColorCtrlBGPos.Location = New System.Drawing.Point(77, 227)
        Me.ColorCtrlBGPos.Name = "ColorCtrlBGPos"
        Me.ColorCtrlBGPos.Size = New System.Drawing.Size(198, 26)
        Me.ColorCtrlBGPos.TabIndex = 35
        '
        'ColorCtrlBuy
        '
        Me.ColorCtrlBuy.AutoSize = True
        Me.ColorCtrlBuy.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorCtrlBuy.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ColorCtrlBuy.Location = New System.Drawing.Point(77, 195)
        Me.ColorCtrlBuy.Name = "ColorCtrlBuy"
        Me.ColorCtrlBuy.Size = New System.Drawing.Size(198, 26)
        Me.ColorCtrlBuy.TabIndex = 50
        '
        'lblSellColor
        '
        Me.lblSellColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSellColor.AutoSize = True
        Me.lblSellColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSellColor.Location = New System.Drawing.Point(3, 201)
        Me.lblSellColor.Name = "lblSellColor"
        Me.lblSellColor.Size = New System.Drawing.Size(13, 13)
        Me.lblSellColor.TabIndex = 7
        Me.lblSellColor.Text = "F"
        '
        'ColorCtrlOneClick
        '
        Me.ColorCtrlOneClick.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ColorCtrlOneClick.AutoSize = True
        Me.ColorCtrlOneClick.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorCtrlOneClick.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ColorCtrlOneClick.Location = New System.Drawing.Point(77, 349)
        Me.ColorCtrlOneClick.Name = "ColorCtrlOneClick"
        Me.ColorCtrlOneClick.Size = New System.Drawing.Size(198, 26)
        Me.ColorCtrlOneClick.TabIndex = 97
        '
        'TableLayoutPanel13
        '
        Me.TableLayoutPanel13.AutoSize = True
        Me.TableLayoutPanel13.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel13.ColumnCount = 2
        Me.TableLayoutPanel13.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel13.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel13.Location = New System.Drawing.Point(13, 426)
        Me.TableLayoutPanel13.Name = "TableLayoutPanel13"
        Me.TableLayoutPanel13.RowCount = 2
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel13.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanel13.TabIndex = 23
        '
        'TableLayoutPanelButtons
        '
        Me.TableLayoutPanelButtons.AutoSize = True
        Me.TableLayoutPanelButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelButtons.ColumnCount = 3
        Me.TableLayoutPanelButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanelButtons.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanelButtons.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanelButtons.Controls.Add(Me.btnApply, 2, 0)
        Me.TableLayoutPanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanelButtons.Location = New System.Drawing.Point(0, 595)
        Me.TableLayoutPanelButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelButtons.Name = "TableLayoutPanelButtons"
        Me.TableLayoutPanelButtons.RowCount = 1
        Me.TableLayoutPanelButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelButtons.Size = New System.Drawing.Size(381, 32)
        Me.TableLayoutPanelButtons.TabIndex = 47
        '
        'TableLayoutPanelSize
        '
        Me.TableLayoutPanelSize.AutoSize = True
        Me.TableLayoutPanelSize.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelSize.ColumnCount = 2
        Me.TableLayoutPanelSize.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelSize.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelSize.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanelSize.Name = "TableLayoutPanelSize"
        Me.TableLayoutPanelSize.RowCount = 1
        Me.TableLayoutPanelSize.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelSize.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanelSize.TabIndex = 47
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.AutoSize = True
        Me.TableLayoutPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanelSize, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanelButtons, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.TabControl1, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 3
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(381, 627)
        Me.TableLayoutPanel4.TabIndex = 112
        '
        'CurrencyItemCtrl1
        '
        Me.CurrencyItemCtrl1.Active = False
        Me.CurrencyItemCtrl1.AmountChangedToHubMin = False
        Me.CurrencyItemCtrl1.Attached = True
        Me.CurrencyItemCtrl1.BackColor = System.Drawing.Color.Maroon
        Me.CurrencyItemCtrl1.Bid1 = ""
        Me.CurrencyItemCtrl1.Bid = 0.0R
        Me.CurrencyItemCtrl1.BidSize = ""
        Me.CurrencyItemCtrl1.CurrencyPair = Nothing
        Me.CurrencyItemCtrl1.DisplayLocation = Utilities.DisplayLocation.NotSet
        Me.CurrencyItemCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CurrencyItemCtrl1.Enabled = False
        Me.CurrencyItemCtrl1.FullBookControl = Nothing
        Me.CurrencyItemCtrl1.GridCoordinates = Nothing
        Me.CurrencyItemCtrl1.High = "--"
        Me.CurrencyItemCtrl1.Location = New System.Drawing.Point(3, 3)
        Me.CurrencyItemCtrl1.Low = "--"
        Me.CurrencyItemCtrl1.MarketSlippage = 0.0R
        Me.CurrencyItemCtrl1.MarketSlippageEnabled = False
        Me.CurrencyItemCtrl1.MarketSlippageVisible = True
        Me.CurrencyItemCtrl1.Movable = True
        Me.CurrencyItemCtrl1.MySize = Utilities.DisplaySize.Quarter
        Me.CurrencyItemCtrl1.Name = "CurrencyItemCtrl1"
        Me.CurrencyItemCtrl1.Offer1 = ""
        Me.CurrencyItemCtrl1.Offer = 0.0R
        Me.CurrencyItemCtrl1.OfferSize = ""
        Me.CurrencyItemCtrl1.OneClickMode = False
        Me.CurrencyItemCtrl1.OriginalHeight = 0
        Me.CurrencyItemCtrl1.Position = Nothing
        Me.CurrencyItemCtrl1.ShowTopOfBookSize = True
        Me.CurrencyItemCtrl1.Size = New System.Drawing.Size(361, 114)
        Me.CurrencyItemCtrl1.Spread = 0.0R
        Me.CurrencyItemCtrl1.TabIndex = 53
        Me.CurrencyItemCtrl1.TradeAmount = CType(0UL, ULong)
        Me.CurrencyItemCtrl1.Visible = False
        '
        'FrmInstrumentAttributes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(381, 627)
        Me.Controls.Add(Me.TableLayoutPanel4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximumSize = New System.Drawing.Size(408, 675)
        Me.Name = "FrmInstrumentAttributes"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Appearance"
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TabPageApplication.ResumeLayout(False)
        Me.TabPageApplication.PerformLayout()
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        Me.tbpNews.ResumeLayout(False)
        Me.tbpNews.PerformLayout()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.GroupBoxShortLong.ResumeLayout(False)
        Me.GroupBoxShortLong.PerformLayout()
        Me.TableLayoutPanelLS.ResumeLayout(False)
        Me.TableLayoutPanelLS.PerformLayout()
        Me.TableBlotter.ResumeLayout(False)
        Me.TableBlotter.PerformLayout()
        Me.GroupBoxProfitLossBkg.ResumeLayout(False)
        Me.GroupBoxProfitLossBkg.PerformLayout()
        Me.TableLayoutPanelPL.ResumeLayout(False)
        Me.TableLayoutPanelPL.PerformLayout()
        Me.tbpChart.ResumeLayout(False)
        Me.tbpChart.PerformLayout()
        Me.TableLayoutPanelChart.ResumeLayout(False)
        Me.TableLayoutPanelChart.PerformLayout()
        Me.tbpThemes.ResumeLayout(False)
        Me.tbpThemes.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControl1.PerformLayout()
        Me.tbpInstruments.ResumeLayout(False)
        Me.tbpInstruments.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanelInstruments.ResumeLayout(False)
        Me.TableLayoutPanelInstruments.PerformLayout()
        Me.TableInstruments.ResumeLayout(False)
        Me.TableInstruments.PerformLayout()
        Me.TableLayoutPanelButtons.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
