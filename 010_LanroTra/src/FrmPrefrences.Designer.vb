Imports OurControls

Partial Class FrmPrefrences

    Friend WithEvents btnEmailNotification As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents NCommandBarsManager1 As Nevron.UI.WinForm.Controls.NCommandBarsManager
    Friend WithEvents NMenuBar1 As Nevron.UI.WinForm.Controls.NMenuBar
    Friend WithEvents NCommand1 As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents NGroupBoxDefaultParms As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents NCheckBoxClearDisplay As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents NCheckBoxEcoCalInNewsSummary As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tabTrading As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents NGroupBoxTradingAmounts As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lotDefaultOneClickAmtAG As OurControls.lotCtrl
    Friend WithEvents lotDefaultOneClickAmtAU As OurControls.lotCtrl
    Friend WithEvents lblCurrencies As System.Windows.Forms.Label
    Friend WithEvents lblSilver As System.Windows.Forms.Label
    Friend WithEvents lblGold As System.Windows.Forms.Label
    Friend WithEvents lotDefaultOneClickAmt As OurControls.lotCtrl
    Friend WithEvents lblOuncesAG As System.Windows.Forms.Label
    Friend WithEvents lblOuncesAU As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelTrading As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSetMaxSlippage As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelOrderForms As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelTPTL As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDefaultNumPips As System.Windows.Forms.Label
    Friend WithEvents NRadioButtonVWAP As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents NRadioButtonMarket As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTakeProfit As System.Windows.Forms.Label
    Friend WithEvents nudTakeProfit As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents lblTakeLoss As System.Windows.Forms.Label
    Friend WithEvents nudTakeLoss As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents MarketSlippageCtrl1 As OurControls.MarketSlippageCtrl
    Friend WithEvents lblMarketSlippageWarning As System.Windows.Forms.Label
    Friend WithEvents cbxSound As Nevron.UI.WinForm.Controls.NCheckBox
    Private WithEvents checkedListBox1 As Nevron.UI.WinForm.Controls.NListBox
    Friend WithEvents lblNotifyInterval As System.Windows.Forms.Label
    Friend WithEvents lblNotify As System.Windows.Forms.Label
    Friend WithEvents GroupBoxNotify As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents CheckBoxDoNotAutomaticallyClose As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents tbcOrderForms As Nevron.UI.WinForm.Controls.NTabControl
    Friend WithEvents tabGeneral As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents tabPageLanguage As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents tabOrderForms As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents tabNotifications As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents ExpirationCtrl1 As OurControls.ExpirationCtrl
    Friend WithEvents tabCharting As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents chartTemplateDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblShow As System.Windows.Forms.Label
    Friend WithEvents CheckedListBoxCharts As Nevron.UI.WinForm.Controls.NListBox
    Friend WithEvents LanguageCtrl1 As OurControls.LanguageCtrl
    Friend WithEvents nudInterval As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents btnOk As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnCancel As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblDiscretion As System.Windows.Forms.Label
    Friend WithEvents nudDiscretion As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents EnableAutoProtectionCtrl As OurControls.EnableAutoProtectionCtrl
    Friend WithEvents btnApply As Nevron.UI.WinForm.Controls.NButton

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.components = New System.ComponentModel.Container()
        Me.btnOk = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnCancel = New Nevron.UI.WinForm.Controls.NButton()
        Me.GroupBoxNotify = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.CheckBoxDoNotAutomaticallyClose = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.nudInterval = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.lblNotifyInterval = New System.Windows.Forms.Label()
        Me.lblNotify = New System.Windows.Forms.Label()
        Me.checkedListBox1 = New Nevron.UI.WinForm.Controls.NListBox()
        Me.cbxSound = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.tbcOrderForms = New Nevron.UI.WinForm.Controls.NTabControl()
        Me.tabCharting = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.lblShow = New System.Windows.Forms.Label()
        Me.CheckedListBoxCharts = New Nevron.UI.WinForm.Controls.NListBox()
        Me.tabNotifications = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.btnEmailNotification = New Nevron.UI.WinForm.Controls.NButton()
        Me.tabGeneral = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.NCheckBoxEcoCalInNewsSummary = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.NCheckBoxClearDisplay = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.tabPageLanguage = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.LanguageCtrl1 = New OurControls.LanguageCtrl()
        Me.tabOrderForms = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.NGroupBoxDefaultParms = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.EnableAutoProtectionCtrl = New OurControls.EnableAutoProtectionCtrl()
        Me.TableLayoutPanelOrderForms = New System.Windows.Forms.TableLayoutPanel()
        Me.ExpirationCtrl1 = New OurControls.ExpirationCtrl()
        Me.TableLayoutPanelTPTL = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDefaultNumPips = New System.Windows.Forms.Label()
        Me.NRadioButtonVWAP = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.NRadioButtonMarket = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTakeProfit = New System.Windows.Forms.Label()
        Me.nudTakeProfit = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.lblTakeLoss = New System.Windows.Forms.Label()
        Me.nudTakeLoss = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.tabTrading = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.NGroupBoxTradingAmounts = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.TableLayoutPanelTrading = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lotDefaultOneClickAmtAG = New OurControls.lotCtrl()
        Me.lotDefaultOneClickAmtAU = New OurControls.lotCtrl()
        Me.lblCurrencies = New System.Windows.Forms.Label()
        Me.lblSilver = New System.Windows.Forms.Label()
        Me.lblGold = New System.Windows.Forms.Label()
        Me.lotDefaultOneClickAmt = New OurControls.lotCtrl()
        Me.lblOuncesAG = New System.Windows.Forms.Label()
        Me.lblOuncesAU = New System.Windows.Forms.Label()
        Me.lblMarketSlippageWarning = New System.Windows.Forms.Label()
        Me.nudDiscretion = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.lblSetMaxSlippage = New System.Windows.Forms.Label()
        Me.lblDiscretion = New System.Windows.Forms.Label()
        Me.MarketSlippageCtrl1 = New OurControls.MarketSlippageCtrl()
        Me.chartTemplateDialog = New System.Windows.Forms.OpenFileDialog()
        Me.btnApply = New Nevron.UI.WinForm.Controls.NButton()
        Me.NCommandBarsManager1 = New Nevron.UI.WinForm.Controls.NCommandBarsManager(Me.components)
        Me.NMenuBar1 = New Nevron.UI.WinForm.Controls.NMenuBar()
        Me.NCommand1 = New Nevron.UI.WinForm.Controls.NCommand()
        Me.GroupBoxNotify.SuspendLayout()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcOrderForms.SuspendLayout()
        Me.tabCharting.SuspendLayout()
        Me.tabNotifications.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabPageLanguage.SuspendLayout()
        Me.tabOrderForms.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.NGroupBoxDefaultParms.SuspendLayout()
        Me.TableLayoutPanelOrderForms.SuspendLayout()
        Me.TableLayoutPanelTPTL.SuspendLayout()
        CType(Me.nudTakeProfit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTakeLoss, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabTrading.SuspendLayout()
        Me.NGroupBoxTradingAmounts.SuspendLayout()
        Me.TableLayoutPanelTrading.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.nudDiscretion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOk.Location = New System.Drawing.Point(79, 322)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(62, 24)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(147, 322)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'GroupBoxNotify
        '
        Me.GroupBoxNotify.AutoSize = True
        Me.GroupBoxNotify.Controls.Add(Me.CheckBoxDoNotAutomaticallyClose)
        Me.GroupBoxNotify.Controls.Add(Me.nudInterval)
        Me.GroupBoxNotify.Controls.Add(Me.lblNotifyInterval)
        Me.GroupBoxNotify.Enabled = False
        Me.GroupBoxNotify.Location = New System.Drawing.Point(14, 101)
        Me.GroupBoxNotify.Name = "GroupBoxNotify"
        Me.GroupBoxNotify.Size = New System.Drawing.Size(277, 97)
        Me.GroupBoxNotify.TabIndex = 10
        Me.GroupBoxNotify.TabStop = False
        Me.GroupBoxNotify.Text = "Close Notification automatically"
        '
        'CheckBoxDoNotAutomaticallyClose
        '
        Me.CheckBoxDoNotAutomaticallyClose.AutoSize = True
        Me.CheckBoxDoNotAutomaticallyClose.ButtonProperties.BorderOffset = 2
        Me.CheckBoxDoNotAutomaticallyClose.Checked = True
        Me.CheckBoxDoNotAutomaticallyClose.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxDoNotAutomaticallyClose.Location = New System.Drawing.Point(7, 19)
        Me.CheckBoxDoNotAutomaticallyClose.Name = "CheckBoxDoNotAutomaticallyClose"
        Me.CheckBoxDoNotAutomaticallyClose.Size = New System.Drawing.Size(213, 17)
        Me.CheckBoxDoNotAutomaticallyClose.TabIndex = 11
        Me.CheckBoxDoNotAutomaticallyClose.Text = "Do not automatically close notification   "
        Me.CheckBoxDoNotAutomaticallyClose.UseVisualStyleBackColor = True
        '
        'nudInterval
        '
        Me.nudInterval.Enabled = False
        Me.nudInterval.Location = New System.Drawing.Point(6, 58)
        Me.nudInterval.Maximum = New Decimal(New Integer() {500000000, 0, 0, 0})
        Me.nudInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudInterval.Name = "nudInterval"
        Me.nudInterval.Size = New System.Drawing.Size(82, 20)
        Me.nudInterval.TabIndex = 7
        Me.nudInterval.ThousandsSeparator = True
        Me.nudInterval.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'lblNotifyInterval
        '
        Me.lblNotifyInterval.AutoSize = True
        Me.lblNotifyInterval.Enabled = False
        Me.lblNotifyInterval.Location = New System.Drawing.Point(3, 42)
        Me.lblNotifyInterval.Name = "lblNotifyInterval"
        Me.lblNotifyInterval.Size = New System.Drawing.Size(222, 13)
        Me.lblNotifyInterval.TabIndex = 6
        Me.lblNotifyInterval.Text = "Seconds until notification automatically closes"
        '
        'lblNotify
        '
        Me.lblNotify.AutoSize = True
        Me.lblNotify.Location = New System.Drawing.Point(10, 3)
        Me.lblNotify.Name = "lblNotify"
        Me.lblNotify.Size = New System.Drawing.Size(69, 13)
        Me.lblNotify.TabIndex = 4
        Me.lblNotify.Text = "Notify me for:"
        '
        'checkedListBox1
        '
        Me.checkedListBox1.CausesValidation = False
        Me.checkedListBox1.CheckBoxes = True
        Me.checkedListBox1.CheckOnClick = True
        Me.checkedListBox1.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem("Filled Orders", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Cancelled Orders", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Partial Fills", -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.checkedListBox1.Location = New System.Drawing.Point(13, 20)
        Me.checkedListBox1.Name = "checkedListBox1"
        Me.checkedListBox1.Size = New System.Drawing.Size(226, 64)
        Me.checkedListBox1.TabIndex = 1
        '
        'cbxSound
        '
        Me.cbxSound.AutoSize = True
        Me.cbxSound.ButtonProperties.BorderOffset = 0
        Me.cbxSound.Location = New System.Drawing.Point(9, 12)
        Me.cbxSound.Name = "cbxSound"
        Me.cbxSound.Size = New System.Drawing.Size(174, 17)
        Me.cbxSound.TabIndex = 0
        Me.cbxSound.Text = "Enable Trade Execution Sound"
        '
        'tbcOrderForms
        '
        Me.tbcOrderForms.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbcOrderForms.Controls.Add(Me.tabCharting)
        Me.tbcOrderForms.Controls.Add(Me.tabNotifications)
        Me.tbcOrderForms.Controls.Add(Me.tabGeneral)
        Me.tbcOrderForms.Controls.Add(Me.tabPageLanguage)
        Me.tbcOrderForms.Controls.Add(Me.tabOrderForms)
        Me.tbcOrderForms.Controls.Add(Me.tabTrading)
        Me.tbcOrderForms.Dock = System.Windows.Forms.DockStyle.Top
        Me.tbcOrderForms.Location = New System.Drawing.Point(0, 0)
        Me.tbcOrderForms.Name = "tbcOrderForms"
        Me.tbcOrderForms.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.tbcOrderForms.Selectable = True
        Me.tbcOrderForms.SelectedIndex = 4
        Me.tbcOrderForms.Size = New System.Drawing.Size(373, 308)
        Me.tbcOrderForms.TabIndex = 16
        '
        'tabCharting
        '
        Me.tabCharting.Controls.Add(Me.lblShow)
        Me.tabCharting.Controls.Add(Me.CheckedListBoxCharts)
        Me.tabCharting.Location = New System.Drawing.Point(4, 29)
        Me.tabCharting.Name = "tabCharting"
        Me.tabCharting.Size = New System.Drawing.Size(363, 273)
        Me.tabCharting.TabIndex = 5
        Me.tabCharting.Text = "Charting"
        '
        'lblShow
        '
        Me.lblShow.AutoSize = True
        Me.lblShow.Location = New System.Drawing.Point(13, 6)
        Me.lblShow.Name = "lblShow"
        Me.lblShow.Size = New System.Drawing.Size(37, 13)
        Me.lblShow.TabIndex = 23
        Me.lblShow.Text = "Show:"
        '
        'CheckedListBoxCharts
        '
        Me.CheckedListBoxCharts.CheckBoxes = True
        Me.CheckedListBoxCharts.CheckOnClick = True
        Me.CheckedListBoxCharts.FormattingEnabled = True
        Me.CheckedListBoxCharts.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem("Bid/Offer lines", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Executions", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Average Rate", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Open Orders", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("End of Day Markers", -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.CheckedListBoxCharts.Location = New System.Drawing.Point(14, 27)
        Me.CheckedListBoxCharts.Name = "CheckedListBoxCharts"
        Me.CheckedListBoxCharts.Size = New System.Drawing.Size(225, 84)
        Me.CheckedListBoxCharts.TabIndex = 22
        '
        'tabNotifications
        '
        Me.tabNotifications.AutoSize = True
        Me.tabNotifications.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tabNotifications.Controls.Add(Me.btnEmailNotification)
        Me.tabNotifications.Controls.Add(Me.GroupBoxNotify)
        Me.tabNotifications.Controls.Add(Me.lblNotify)
        Me.tabNotifications.Controls.Add(Me.checkedListBox1)
        Me.tabNotifications.Location = New System.Drawing.Point(4, 29)
        Me.tabNotifications.MaximumSize = New System.Drawing.Size(352, 253)
        Me.tabNotifications.MinimumSize = New System.Drawing.Size(352, 253)
        Me.tabNotifications.Name = "tabNotifications"
        Me.tabNotifications.Size = New System.Drawing.Size(352, 253)
        Me.tabNotifications.TabIndex = 4
        Me.tabNotifications.Text = "Notifications"
        '
        'btnEmailNotification
        '
        Me.btnEmailNotification.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnEmailNotification.Location = New System.Drawing.Point(13, 226)
        Me.btnEmailNotification.Name = "btnEmailNotification"
        Me.btnEmailNotification.Size = New System.Drawing.Size(147, 24)
        Me.btnEmailNotification.TabIndex = 18
        Me.btnEmailNotification.Text = "Email Notifications"
        Me.btnEmailNotification.UseVisualStyleBackColor = False
        Me.btnEmailNotification.Visible = False
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.NCheckBoxEcoCalInNewsSummary)
        Me.tabGeneral.Controls.Add(Me.NCheckBoxClearDisplay)
        Me.tabGeneral.Controls.Add(Me.cbxSound)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 29)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Size = New System.Drawing.Size(363, 273)
        Me.tabGeneral.TabIndex = 1
        Me.tabGeneral.Text = "General"
        '
        'NCheckBoxEcoCalInNewsSummary
        '
        Me.NCheckBoxEcoCalInNewsSummary.AutoSize = True
        Me.NCheckBoxEcoCalInNewsSummary.ButtonProperties.BorderOffset = 0
        Me.NCheckBoxEcoCalInNewsSummary.Location = New System.Drawing.Point(9, 80)
        Me.NCheckBoxEcoCalInNewsSummary.Name = "NCheckBoxEcoCalInNewsSummary"
        Me.NCheckBoxEcoCalInNewsSummary.Size = New System.Drawing.Size(249, 18)
        Me.NCheckBoxEcoCalInNewsSummary.TabIndex = 13
        Me.NCheckBoxEcoCalInNewsSummary.Text = "Display economic calendar in news summary"
        Me.NCheckBoxEcoCalInNewsSummary.UseCompatibleTextRendering = True
        '
        'NCheckBoxClearDisplay
        '
        Me.NCheckBoxClearDisplay.AutoSize = True
        Me.NCheckBoxClearDisplay.ButtonProperties.BorderOffset = 0
        Me.NCheckBoxClearDisplay.Location = New System.Drawing.Point(9, 46)
        Me.NCheckBoxClearDisplay.Name = "NCheckBoxClearDisplay"
        Me.NCheckBoxClearDisplay.Size = New System.Drawing.Size(141, 18)
        Me.NCheckBoxClearDisplay.TabIndex = 12
        Me.NCheckBoxClearDisplay.Text = "Clear display at rollover"
        Me.NCheckBoxClearDisplay.UseCompatibleTextRendering = True
        '
        'tabPageLanguage
        '
        Me.tabPageLanguage.Controls.Add(Me.LanguageCtrl1)
        Me.tabPageLanguage.Location = New System.Drawing.Point(4, 29)
        Me.tabPageLanguage.Name = "tabPageLanguage"
        Me.tabPageLanguage.Size = New System.Drawing.Size(363, 273)
        Me.tabPageLanguage.TabIndex = 2
        Me.tabPageLanguage.Text = "Language"
        '
        'LanguageCtrl1
        '
        Me.LanguageCtrl1.AutoSize = True
        Me.LanguageCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LanguageCtrl1.LanguageDropDownLeftOffset = 71
        Me.LanguageCtrl1.Location = New System.Drawing.Point(10, 16)
        Me.LanguageCtrl1.Name = "LanguageCtrl1"
        Me.LanguageCtrl1.Size = New System.Drawing.Size(236, 38)
        Me.LanguageCtrl1.TabIndex = 0
        '
        'tabOrderForms
        '
        Me.tabOrderForms.Controls.Add(Me.TableLayoutPanel3)
        Me.tabOrderForms.Location = New System.Drawing.Point(4, 29)
        Me.tabOrderForms.Name = "tabOrderForms"
        Me.tabOrderForms.Size = New System.Drawing.Size(363, 273)
        Me.tabOrderForms.TabIndex = 3
        Me.tabOrderForms.Text = "Order Forms"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.NGroupBoxDefaultParms, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(363, 273)
        Me.TableLayoutPanel3.TabIndex = 11
        '
        'NGroupBoxDefaultParms
        '
        Me.NGroupBoxDefaultParms.Controls.Add(Me.EnableAutoProtectionCtrl)
        Me.NGroupBoxDefaultParms.Controls.Add(Me.TableLayoutPanelOrderForms)
        Me.NGroupBoxDefaultParms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NGroupBoxDefaultParms.Location = New System.Drawing.Point(3, 3)
        Me.NGroupBoxDefaultParms.Name = "NGroupBoxDefaultParms"
        Me.NGroupBoxDefaultParms.Size = New System.Drawing.Size(357, 267)
        Me.NGroupBoxDefaultParms.TabIndex = 10
        Me.NGroupBoxDefaultParms.TabStop = False
        Me.NGroupBoxDefaultParms.Text = "Default Order Parameters"
        '
        'EnableAutoProtectionCtrl
        '
        Me.EnableAutoProtectionCtrl.AutoSize = True
        Me.EnableAutoProtectionCtrl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EnableAutoProtectionCtrl.EnabledCheckboxChecked = False
        Me.EnableAutoProtectionCtrl.Location = New System.Drawing.Point(3, 193)
        Me.EnableAutoProtectionCtrl.Name = "EnableAutoProtectionCtrl"
        Me.EnableAutoProtectionCtrl.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.EnableAutoProtectionCtrl.Size = New System.Drawing.Size(243, 34)
        Me.EnableAutoProtectionCtrl.TabIndex = 13
        Me.EnableAutoProtectionCtrl.TabStop = False
        '
        'TableLayoutPanelOrderForms
        '
        Me.TableLayoutPanelOrderForms.AutoSize = True
        Me.TableLayoutPanelOrderForms.ColumnCount = 1
        Me.TableLayoutPanelOrderForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelOrderForms.Controls.Add(Me.ExpirationCtrl1, 0, 0)
        Me.TableLayoutPanelOrderForms.Controls.Add(Me.TableLayoutPanelTPTL, 0, 1)
        Me.TableLayoutPanelOrderForms.Location = New System.Drawing.Point(3, 28)
        Me.TableLayoutPanelOrderForms.Name = "TableLayoutPanelOrderForms"
        Me.TableLayoutPanelOrderForms.RowCount = 2
        Me.TableLayoutPanelOrderForms.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelOrderForms.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelOrderForms.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelOrderForms.Size = New System.Drawing.Size(357, 158)
        Me.TableLayoutPanelOrderForms.TabIndex = 12
        '
        'ExpirationCtrl1
        '
        Me.ExpirationCtrl1.AllowPartialFills = True
        Me.ExpirationCtrl1.AutoSize = True
        Me.ExpirationCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ExpirationCtrl1.Currency = Nothing
        Me.ExpirationCtrl1.DateModifyable = False
        Me.ExpirationCtrl1.ExpirationDate = New Date(2009, 1, 27, 20, 10, 35, 267)
        Me.ExpirationCtrl1.ExpirationSeconds = CType(0UI, UInteger)
        Me.ExpirationCtrl1.ExpirationType = Utilities.ExpiryType.Day
        Me.ExpirationCtrl1.GTDViewVisible = False
        Me.ExpirationCtrl1.Location = New System.Drawing.Point(0, 0)
        Me.ExpirationCtrl1.Margin = New System.Windows.Forms.Padding(0)
        Me.ExpirationCtrl1.Mode = Utilities.ModeType.Max
        Me.ExpirationCtrl1.Name = "ExpirationCtrl1"
        Me.ExpirationCtrl1.Size = New System.Drawing.Size(351, 42)
        Me.ExpirationCtrl1.TabIndex = 6
        Me.ExpirationCtrl1.UserValidatedExpDate = True
        '
        'TableLayoutPanelTPTL
        '
        Me.TableLayoutPanelTPTL.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelTPTL.ColumnCount = 4
        Me.TableLayoutPanelTPTL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelTPTL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelTPTL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelTPTL.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelTPTL.Controls.Add(Me.lblDefaultNumPips, 0, 0)
        Me.TableLayoutPanelTPTL.Controls.Add(Me.NRadioButtonVWAP, 0, 3)
        Me.TableLayoutPanelTPTL.Controls.Add(Me.NRadioButtonMarket, 2, 3)
        Me.TableLayoutPanelTPTL.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanelTPTL.Controls.Add(Me.lblTakeProfit, 0, 1)
        Me.TableLayoutPanelTPTL.Controls.Add(Me.nudTakeProfit, 1, 1)
        Me.TableLayoutPanelTPTL.Controls.Add(Me.lblTakeLoss, 2, 1)
        Me.TableLayoutPanelTPTL.Controls.Add(Me.nudTakeLoss, 3, 1)
        Me.TableLayoutPanelTPTL.Location = New System.Drawing.Point(0, 52)
        Me.TableLayoutPanelTPTL.Margin = New System.Windows.Forms.Padding(0, 10, 3, 3)
        Me.TableLayoutPanelTPTL.Name = "TableLayoutPanelTPTL"
        Me.TableLayoutPanelTPTL.RowCount = 4
        Me.TableLayoutPanelTPTL.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelTPTL.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelTPTL.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelTPTL.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelTPTL.Size = New System.Drawing.Size(351, 87)
        Me.TableLayoutPanelTPTL.TabIndex = 11
        '
        'lblDefaultNumPips
        '
        Me.lblDefaultNumPips.AutoSize = True
        Me.TableLayoutPanelTPTL.SetColumnSpan(Me.lblDefaultNumPips, 4)
        Me.lblDefaultNumPips.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDefaultNumPips.Location = New System.Drawing.Point(3, 3)
        Me.lblDefaultNumPips.Margin = New System.Windows.Forms.Padding(3)
        Me.lblDefaultNumPips.Name = "lblDefaultNumPips"
        Me.lblDefaultNumPips.Size = New System.Drawing.Size(345, 13)
        Me.lblDefaultNumPips.TabIndex = 9
        Me.lblDefaultNumPips.Text = "Default number of pips from market rate for limit/stop rates"
        '
        'NRadioButtonVWAP
        '
        Me.NRadioButtonVWAP.AutoSize = True
        Me.NRadioButtonVWAP.ButtonProperties.BorderOffset = 2
        Me.NRadioButtonVWAP.Checked = True
        Me.TableLayoutPanelTPTL.SetColumnSpan(Me.NRadioButtonVWAP, 2)
        Me.NRadioButtonVWAP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NRadioButtonVWAP.Location = New System.Drawing.Point(3, 69)
        Me.NRadioButtonVWAP.Name = "NRadioButtonVWAP"
        Me.NRadioButtonVWAP.Size = New System.Drawing.Size(121, 17)
        Me.NRadioButtonVWAP.TabIndex = 7
        Me.NRadioButtonVWAP.TabStop = True
        Me.NRadioButtonVWAP.Text = "Position VWAP"
        '
        'NRadioButtonMarket
        '
        Me.NRadioButtonMarket.AutoSize = True
        Me.NRadioButtonMarket.ButtonProperties.BorderOffset = 2
        Me.TableLayoutPanelTPTL.SetColumnSpan(Me.NRadioButtonMarket, 2)
        Me.NRadioButtonMarket.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NRadioButtonMarket.Location = New System.Drawing.Point(130, 69)
        Me.NRadioButtonMarket.Name = "NRadioButtonMarket"
        Me.NRadioButtonMarket.Size = New System.Drawing.Size(218, 17)
        Me.NRadioButtonMarket.TabIndex = 8
        Me.NRadioButtonMarket.Text = "Market Rate"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.TableLayoutPanelTPTL.SetColumnSpan(Me.Label1, 4)
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 50)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(345, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "For protect order, make this relative to:"
        '
        'lblTakeProfit
        '
        Me.lblTakeProfit.AutoSize = True
        Me.lblTakeProfit.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTakeProfit.Location = New System.Drawing.Point(3, 24)
        Me.lblTakeProfit.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.lblTakeProfit.Name = "lblTakeProfit"
        Me.lblTakeProfit.Size = New System.Drawing.Size(65, 13)
        Me.lblTakeProfit.TabIndex = 4
        Me.lblTakeProfit.Text = "Take Profit  "
        '
        'nudTakeProfit
        '
        Me.nudTakeProfit.Location = New System.Drawing.Point(74, 22)
        Me.nudTakeProfit.MaximumSize = New System.Drawing.Size(50, 0)
        Me.nudTakeProfit.MinimumSize = New System.Drawing.Size(50, 0)
        Me.nudTakeProfit.Name = "nudTakeProfit"
        Me.nudTakeProfit.Size = New System.Drawing.Size(50, 20)
        Me.nudTakeProfit.TabIndex = 1
        Me.nudTakeProfit.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblTakeLoss
        '
        Me.lblTakeLoss.AutoSize = True
        Me.lblTakeLoss.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTakeLoss.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTakeLoss.Location = New System.Drawing.Point(130, 24)
        Me.lblTakeLoss.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.lblTakeLoss.Name = "lblTakeLoss"
        Me.lblTakeLoss.Size = New System.Drawing.Size(60, 18)
        Me.lblTakeLoss.TabIndex = 5
        Me.lblTakeLoss.Text = "Stop Loss  "
        '
        'nudTakeLoss
        '
        Me.nudTakeLoss.Location = New System.Drawing.Point(196, 22)
        Me.nudTakeLoss.MaximumSize = New System.Drawing.Size(50, 0)
        Me.nudTakeLoss.MinimumSize = New System.Drawing.Size(50, 0)
        Me.nudTakeLoss.Name = "nudTakeLoss"
        Me.nudTakeLoss.Size = New System.Drawing.Size(50, 20)
        Me.nudTakeLoss.TabIndex = 3
        Me.nudTakeLoss.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'tabTrading
        '
        Me.tabTrading.Controls.Add(Me.NGroupBoxTradingAmounts)
        Me.tabTrading.Location = New System.Drawing.Point(4, 29)
        Me.tabTrading.Name = "tabTrading"
        Me.tabTrading.Size = New System.Drawing.Size(363, 273)
        Me.tabTrading.TabIndex = 6
        Me.tabTrading.Text = "Trading"
        '
        'NGroupBoxTradingAmounts
        '
        Me.NGroupBoxTradingAmounts.AutoSize = True
        Me.NGroupBoxTradingAmounts.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.NGroupBoxTradingAmounts.Controls.Add(Me.TableLayoutPanelTrading)
        Me.NGroupBoxTradingAmounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NGroupBoxTradingAmounts.Location = New System.Drawing.Point(0, 0)
        Me.NGroupBoxTradingAmounts.Name = "NGroupBoxTradingAmounts"
        Me.NGroupBoxTradingAmounts.Padding = New System.Windows.Forms.Padding(3, 11, 3, 3)
        Me.NGroupBoxTradingAmounts.Size = New System.Drawing.Size(363, 273)
        Me.NGroupBoxTradingAmounts.TabIndex = 10
        Me.NGroupBoxTradingAmounts.TabStop = False
        Me.NGroupBoxTradingAmounts.Text = "Default Trading Amounts"
        '
        'TableLayoutPanelTrading
        '
        Me.TableLayoutPanelTrading.AutoSize = True
        Me.TableLayoutPanelTrading.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelTrading.ColumnCount = 2
        Me.TableLayoutPanelTrading.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelTrading.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelTrading.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.TableLayoutPanelTrading.Controls.Add(Me.lblMarketSlippageWarning, 0, 4)
        Me.TableLayoutPanelTrading.Controls.Add(Me.nudDiscretion, 1, 1)
        Me.TableLayoutPanelTrading.Controls.Add(Me.lblSetMaxSlippage, 0, 2)
        Me.TableLayoutPanelTrading.Controls.Add(Me.lblDiscretion, 0, 1)
        Me.TableLayoutPanelTrading.Controls.Add(Me.MarketSlippageCtrl1, 0, 3)
        Me.TableLayoutPanelTrading.Location = New System.Drawing.Point(1, 24)
        Me.TableLayoutPanelTrading.Name = "TableLayoutPanelTrading"
        Me.TableLayoutPanelTrading.RowCount = 5
        Me.TableLayoutPanelTrading.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelTrading.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelTrading.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelTrading.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelTrading.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelTrading.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelTrading.Size = New System.Drawing.Size(292, 198)
        Me.TableLayoutPanelTrading.TabIndex = 15
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanelTrading.SetColumnSpan(Me.TableLayoutPanel1, 2)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.lotDefaultOneClickAmtAG, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lotDefaultOneClickAmtAU, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCurrencies, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSilver, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblGold, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lotDefaultOneClickAmt, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblOuncesAG, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblOuncesAU, 1, 3)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(235, 126)
        Me.TableLayoutPanel1.TabIndex = 13
        '
        'lotDefaultOneClickAmtAG
        '
        Me.lotDefaultOneClickAmtAG.Amount = CType(100UL, ULong)
        Me.lotDefaultOneClickAmtAG.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lotDefaultOneClickAmtAG.AutoSize = True
        Me.lotDefaultOneClickAmtAG.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.lotDefaultOneClickAmtAG.EnforceMinimum = False
        Me.lotDefaultOneClickAmtAG.Initialized = False
        Me.lotDefaultOneClickAmtAG.Location = New System.Drawing.Point(0, 97)
        Me.lotDefaultOneClickAmtAG.Lots = CType(1UL, ULong)
        Me.lotDefaultOneClickAmtAG.Margin = New System.Windows.Forms.Padding(0)
        Me.lotDefaultOneClickAmtAG.Maximum = CType(100UL, ULong)
        Me.lotDefaultOneClickAmtAG.MaximumSize = New System.Drawing.Size(0, 29)
        Me.lotDefaultOneClickAmtAG.Minimum = CType(0UL, ULong)
        Me.lotDefaultOneClickAmtAG.MinimumAmount = CType(0UL, ULong)
        Me.lotDefaultOneClickAmtAG.MinimumLots = CType(0UL, ULong)
        Me.lotDefaultOneClickAmtAG.MinimumSize = New System.Drawing.Size(0, 29)
        Me.lotDefaultOneClickAmtAG.Name = "lotDefaultOneClickAmtAG"
        Me.lotDefaultOneClickAmtAG.ShowLots = Utilities.LotMode.MillionsThousands
        Me.lotDefaultOneClickAmtAG.Size = New System.Drawing.Size(185, 29)
        Me.lotDefaultOneClickAmtAG.TabIndex = 17
        Me.lotDefaultOneClickAmtAG.ValidateMinimum = True
        Me.lotDefaultOneClickAmtAG.Value = CType(0UL, ULong)
        '
        'lotDefaultOneClickAmtAU
        '
        Me.lotDefaultOneClickAmtAU.Amount = CType(100UL, ULong)
        Me.lotDefaultOneClickAmtAU.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lotDefaultOneClickAmtAU.AutoSize = True
        Me.lotDefaultOneClickAmtAU.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.lotDefaultOneClickAmtAU.EnforceMinimum = False
        Me.lotDefaultOneClickAmtAU.Initialized = False
        Me.lotDefaultOneClickAmtAU.Location = New System.Drawing.Point(0, 55)
        Me.lotDefaultOneClickAmtAU.Lots = CType(1UL, ULong)
        Me.lotDefaultOneClickAmtAU.Margin = New System.Windows.Forms.Padding(0)
        Me.lotDefaultOneClickAmtAU.Maximum = CType(100UL, ULong)
        Me.lotDefaultOneClickAmtAU.MaximumSize = New System.Drawing.Size(0, 29)
        Me.lotDefaultOneClickAmtAU.Minimum = CType(0UL, ULong)
        Me.lotDefaultOneClickAmtAU.MinimumAmount = CType(0UL, ULong)
        Me.lotDefaultOneClickAmtAU.MinimumLots = CType(0UL, ULong)
        Me.lotDefaultOneClickAmtAU.MinimumSize = New System.Drawing.Size(0, 29)
        Me.lotDefaultOneClickAmtAU.Name = "lotDefaultOneClickAmtAU"
        Me.lotDefaultOneClickAmtAU.ShowLots = Utilities.LotMode.MillionsThousands
        Me.lotDefaultOneClickAmtAU.Size = New System.Drawing.Size(185, 29)
        Me.lotDefaultOneClickAmtAU.TabIndex = 16
        Me.lotDefaultOneClickAmtAU.ValidateMinimum = True
        Me.lotDefaultOneClickAmtAU.Value = CType(0UL, ULong)
        '
        'lblCurrencies
        '
        Me.lblCurrencies.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCurrencies.AutoSize = True
        Me.lblCurrencies.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrencies.Location = New System.Drawing.Point(3, 0)
        Me.lblCurrencies.Name = "lblCurrencies"
        Me.lblCurrencies.Size = New System.Drawing.Size(67, 13)
        Me.lblCurrencies.TabIndex = 5
        Me.lblCurrencies.Text = "Currencies"
        '
        'lblSilver
        '
        Me.lblSilver.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSilver.AutoSize = True
        Me.lblSilver.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSilver.Location = New System.Drawing.Point(3, 84)
        Me.lblSilver.Name = "lblSilver"
        Me.lblSilver.Size = New System.Drawing.Size(39, 13)
        Me.lblSilver.TabIndex = 12
        Me.lblSilver.Text = "Silver"
        '
        'lblGold
        '
        Me.lblGold.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblGold.AutoSize = True
        Me.lblGold.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGold.Location = New System.Drawing.Point(3, 42)
        Me.lblGold.Name = "lblGold"
        Me.lblGold.Size = New System.Drawing.Size(33, 13)
        Me.lblGold.TabIndex = 10
        Me.lblGold.Text = "Gold"
        '
        'lotDefaultOneClickAmt
        '
        Me.lotDefaultOneClickAmt.Amount = CType(100UL, ULong)
        Me.lotDefaultOneClickAmt.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lotDefaultOneClickAmt.AutoSize = True
        Me.lotDefaultOneClickAmt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.lotDefaultOneClickAmt.EnforceMinimum = False
        Me.lotDefaultOneClickAmt.Initialized = False
        Me.lotDefaultOneClickAmt.Location = New System.Drawing.Point(0, 13)
        Me.lotDefaultOneClickAmt.Lots = CType(1UL, ULong)
        Me.lotDefaultOneClickAmt.Margin = New System.Windows.Forms.Padding(0)
        Me.lotDefaultOneClickAmt.Maximum = CType(100UL, ULong)
        Me.lotDefaultOneClickAmt.MaximumSize = New System.Drawing.Size(0, 29)
        Me.lotDefaultOneClickAmt.Minimum = CType(0UL, ULong)
        Me.lotDefaultOneClickAmt.MinimumAmount = CType(0UL, ULong)
        Me.lotDefaultOneClickAmt.MinimumLots = CType(0UL, ULong)
        Me.lotDefaultOneClickAmt.MinimumSize = New System.Drawing.Size(0, 29)
        Me.lotDefaultOneClickAmt.Name = "lotDefaultOneClickAmt"
        Me.lotDefaultOneClickAmt.ShowLots = Utilities.LotMode.MillionsThousands
        Me.lotDefaultOneClickAmt.Size = New System.Drawing.Size(185, 29)
        Me.lotDefaultOneClickAmt.TabIndex = 15
        Me.lotDefaultOneClickAmt.ValidateMinimum = True
        Me.lotDefaultOneClickAmt.Value = CType(0UL, ULong)
        '
        'lblOuncesAG
        '
        Me.lblOuncesAG.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOuncesAG.AutoSize = True
        Me.lblOuncesAG.Location = New System.Drawing.Point(188, 105)
        Me.lblOuncesAG.Name = "lblOuncesAG"
        Me.lblOuncesAG.Size = New System.Drawing.Size(44, 13)
        Me.lblOuncesAG.TabIndex = 13
        Me.lblOuncesAG.Text = "Ounces"
        '
        'lblOuncesAU
        '
        Me.lblOuncesAU.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOuncesAU.AutoSize = True
        Me.lblOuncesAU.Location = New System.Drawing.Point(188, 63)
        Me.lblOuncesAU.Name = "lblOuncesAU"
        Me.lblOuncesAU.Size = New System.Drawing.Size(44, 13)
        Me.lblOuncesAU.TabIndex = 14
        Me.lblOuncesAU.Text = "Ounces"
        '
        'lblMarketSlippageWarning
        '
        Me.lblMarketSlippageWarning.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblMarketSlippageWarning.AutoSize = True
        Me.TableLayoutPanelTrading.SetColumnSpan(Me.lblMarketSlippageWarning, 2)
        Me.lblMarketSlippageWarning.Location = New System.Drawing.Point(3, 183)
        Me.lblMarketSlippageWarning.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblMarketSlippageWarning.Name = "lblMarketSlippageWarning"
        Me.lblMarketSlippageWarning.Size = New System.Drawing.Size(286, 13)
        Me.lblMarketSlippageWarning.TabIndex = 18
        Me.lblMarketSlippageWarning.Text = "Note: The expiration will be disregarded for one click orders"
        '
        'nudDiscretion
        '
        Me.nudDiscretion.DecimalPlaces = 1
        Me.nudDiscretion.Location = New System.Drawing.Point(139, 135)
        Me.nudDiscretion.Name = "nudDiscretion"
        Me.nudDiscretion.Size = New System.Drawing.Size(120, 20)
        Me.nudDiscretion.TabIndex = 16
        '
        'lblSetMaxSlippage
        '
        Me.lblSetMaxSlippage.AutoSize = True
        Me.TableLayoutPanelTrading.SetColumnSpan(Me.lblSetMaxSlippage, 2)
        Me.lblSetMaxSlippage.Location = New System.Drawing.Point(3, 161)
        Me.lblSetMaxSlippage.Margin = New System.Windows.Forms.Padding(3)
        Me.lblSetMaxSlippage.Name = "lblSetMaxSlippage"
        Me.lblSetMaxSlippage.Size = New System.Drawing.Size(202, 13)
        Me.lblSetMaxSlippage.TabIndex = 16
        Me.lblSetMaxSlippage.Text = "Set a maximum slippage for market orders"
        '
        'lblDiscretion
        '
        Me.lblDiscretion.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblDiscretion.AutoSize = True
        Me.lblDiscretion.Location = New System.Drawing.Point(3, 138)
        Me.lblDiscretion.Name = "lblDiscretion"
        Me.lblDiscretion.Size = New System.Drawing.Size(130, 13)
        Me.lblDiscretion.TabIndex = 17
        Me.lblDiscretion.Text = "Default Discretion Amount"
        '
        'MarketSlippageCtrl1
        '
        Me.MarketSlippageCtrl1.AutoSize = True
        Me.MarketSlippageCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelTrading.SetColumnSpan(Me.MarketSlippageCtrl1, 2)
        Me.MarketSlippageCtrl1.GoodTillSeconds = -1
        Me.MarketSlippageCtrl1.Location = New System.Drawing.Point(0, 151)
        Me.MarketSlippageCtrl1.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.MarketSlippageCtrl1.Name = "MarketSlippageCtrl1"
        Me.MarketSlippageCtrl1.Size = New System.Drawing.Size(180, 20)
        Me.MarketSlippageCtrl1.Slippage = CType(0.000000000000000001D, Decimal)
        Me.MarketSlippageCtrl1.SlippageEnabled = False
        Me.MarketSlippageCtrl1.SlippageVisible = False
        Me.MarketSlippageCtrl1.TabIndex = 17
        '
        'chartTemplateDialog
        '
        Me.chartTemplateDialog.FileName = "OpenFileDialog1"
        '
        'btnApply
        '
        Me.btnApply.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnApply.Location = New System.Drawing.Point(217, 322)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(62, 24)
        Me.btnApply.TabIndex = 17
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'NCommandBarsManager1
        '
        Me.NCommandBarsManager1.ParentControl = Me
        Me.NCommandBarsManager1.Toolbars.Add(Me.NMenuBar1)
        '
        'NMenuBar1
        '
        Me.NMenuBar1.AutoDropDownDelay = False
        Me.NMenuBar1.BackgroundType = Nevron.UI.WinForm.Controls.BackgroundType.Default
        Me.NMenuBar1.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.NCommand1})
        Me.NMenuBar1.DefaultCommandStyle = Nevron.UI.WinForm.Controls.CommandStyle.ImageAndText
        Me.NMenuBar1.DefaultLocation = New System.Drawing.Point(0, 0)
        Me.NMenuBar1.HasPendantCommand = False
        Me.NMenuBar1.Name = "NMenuBar1"
        Me.NMenuBar1.PrefferedRowIndex = 0
        Me.NMenuBar1.RowIndex = 0
        Me.NMenuBar1.ShowTooltips = False
        Me.NMenuBar1.Text = "Menu Bar"
        Me.NMenuBar1.Visible = False
        '
        'NCommand1
        '
        Me.NCommand1.Properties.ShowArrowStyle = Nevron.UI.WinForm.Controls.ShowArrowStyle.Text
        '
        'FrmPrefrences
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(373, 352)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.tbcOrderForms)
        Me.MaximumSize = New System.Drawing.Size(389, 390)
        Me.MinimumSize = New System.Drawing.Size(389, 390)
        Me.Name = "FrmPrefrences"
        Me.Text = "Prefrences..."
        Me.GroupBoxNotify.ResumeLayout(False)
        Me.GroupBoxNotify.PerformLayout()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcOrderForms.ResumeLayout(False)
        Me.tbcOrderForms.PerformLayout()
        Me.tabCharting.ResumeLayout(False)
        Me.tabCharting.PerformLayout()
        Me.tabNotifications.ResumeLayout(False)
        Me.tabNotifications.PerformLayout()
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.tabPageLanguage.ResumeLayout(False)
        Me.tabPageLanguage.PerformLayout()
        Me.tabOrderForms.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.NGroupBoxDefaultParms.ResumeLayout(False)
        Me.NGroupBoxDefaultParms.PerformLayout()
        Me.TableLayoutPanelOrderForms.ResumeLayout(False)
        Me.TableLayoutPanelOrderForms.PerformLayout()
        Me.TableLayoutPanelTPTL.ResumeLayout(False)
        Me.TableLayoutPanelTPTL.PerformLayout()
        CType(Me.nudTakeProfit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTakeLoss, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabTrading.ResumeLayout(False)
        Me.tabTrading.PerformLayout()
        Me.NGroupBoxTradingAmounts.ResumeLayout(False)
        Me.NGroupBoxTradingAmounts.PerformLayout()
        Me.TableLayoutPanelTrading.ResumeLayout(False)
        Me.TableLayoutPanelTrading.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.nudDiscretion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
