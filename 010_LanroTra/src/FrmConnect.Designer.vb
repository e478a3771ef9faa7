Partial Class FrmConnect
    Inherits Utilities.BaseForm

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConnect))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnErrorDetails = New Nevron.UI.WinForm.Controls.NButton
        Me.LanguageCtrl1 = New OurControls.LanguageCtrl
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.lblConnectionStatus = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.btnConnect = New Nevron.UI.WinForm.Controls.NButton
        Me.btnCancel = New Nevron.UI.WinForm.Controls.NButton
        Me.GroupBoxServer = New Nevron.UI.WinForm.Controls.NGroupBox
        Me.TableLayoutPanelServers = New System.Windows.Forms.TableLayoutPanel
        Me.lblLocation = New System.Windows.Forms.Label
        Me.cmbLocation = New Nevron.UI.WinForm.Controls.NComboBox
        Me.lblURL = New System.Windows.Forms.Label
        Me.cmbMargin = New Nevron.UI.WinForm.Controls.NComboBox
        Me.SSLCheckBox1 = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.txtStreamPort = New Nevron.UI.WinForm.Controls.NTextBox
        Me.lblPort = New System.Windows.Forms.Label
        Me.cmbServer = New Nevron.UI.WinForm.Controls.NComboBox
        Me.lblFix = New System.Windows.Forms.Label
        Me.GroupBoxLoginInfo = New Nevron.UI.WinForm.Controls.NGroupBox
        Me.tblConnectionInfo = New System.Windows.Forms.TableLayoutPanel
        Me.NCheckBoxUseProxy = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.NTextBoxResource = New Nevron.UI.WinForm.Controls.NTextBox
        Me.NCheckBoxUseQAResource = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.txtUserID = New Nevron.UI.WinForm.Controls.NTextBox
        Me.TextBoxPassword = New Nevron.UI.WinForm.Controls.NTextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUserID = New System.Windows.Forms.Label
        Me.lblPin = New System.Windows.Forms.Label
        Me.btnProxyServer = New Nevron.UI.WinForm.Controls.NButton
        Me.txtBoxPin = New Nevron.UI.WinForm.Controls.NTextBox
        Me.NTextBoxError = New Nevron.UI.WinForm.Controls.NTextBox
        Me.NTooltip1 = New Nevron.UI.WinForm.Controls.NTooltip
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.GroupBoxServer.SuspendLayout()
        Me.TableLayoutPanelServers.SuspendLayout()
        Me.GroupBoxLoginInfo.SuspendLayout()
        Me.tblConnectionInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnErrorDetails, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.LanguageCtrl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBoxServer, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBoxLoginInfo, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.NTextBoxError, 0, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(279, 597)
        Me.TableLayoutPanel1.TabIndex = 21
        '
        'btnErrorDetails
        '
        Me.btnErrorDetails.AutoSize = True
        Me.btnErrorDetails.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnErrorDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnErrorDetails.Location = New System.Drawing.Point(3, 421)
        Me.btnErrorDetails.MaximumSize = New System.Drawing.Size(90, 23)
        Me.btnErrorDetails.Name = "btnErrorDetails"
        Me.btnErrorDetails.Size = New System.Drawing.Size(90, 23)
        Me.btnErrorDetails.TabIndex = 15
        Me.btnErrorDetails.Text = "Error Details"
        Me.btnErrorDetails.UseVisualStyleBackColor = False
        Me.btnErrorDetails.Visible = False
        '
        'LanguageCtrl1
        '
        Me.LanguageCtrl1.AutoSize = True
        Me.LanguageCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LanguageCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LanguageCtrl1.LanguageDropDownLeftOffset = 71
        Me.LanguageCtrl1.Location = New System.Drawing.Point(3, 3)
        Me.LanguageCtrl1.Name = "LanguageCtrl1"
        Me.LanguageCtrl1.Size = New System.Drawing.Size(273, 48)
        Me.LanguageCtrl1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel1.Controls.Add(Me.btnConnect)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 351)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(276, 64)
        Me.Panel1.TabIndex = 23
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.lblConnectionStatus, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblVersion, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 26)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(273, 35)
        Me.TableLayoutPanel2.TabIndex = 26
        '
        'lblConnectionStatus
        '
        Me.lblConnectionStatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblConnectionStatus.Location = New System.Drawing.Point(3, 0)
        Me.lblConnectionStatus.Name = "lblConnectionStatus"
        Me.lblConnectionStatus.Size = New System.Drawing.Size(222, 35)
        Me.lblConnectionStatus.TabIndex = 24
        Me.lblConnectionStatus.Text = "Connecting to Margin"
        Me.lblConnectionStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConnectionStatus.Visible = False
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVersion.Location = New System.Drawing.Point(231, 0)
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblVersion.MaximumSize = New System.Drawing.Size(100, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(42, 35)
        Me.lblVersion.TabIndex = 25
        Me.lblVersion.Text = "Version"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(65, 1)
        Me.btnConnect.Margin = New System.Windows.Forms.Padding(0)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(75, 22)
        Me.btnConnect.TabIndex = 13
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(145, 1)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 22)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'GroupBoxServer
        '
        Me.GroupBoxServer.AutoSize = True
        Me.GroupBoxServer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBoxServer.Controls.Add(Me.TableLayoutPanelServers)
        Me.GroupBoxServer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxServer.Location = New System.Drawing.Point(3, 57)
        Me.GroupBoxServer.Name = "GroupBoxServer"
        Me.GroupBoxServer.Size = New System.Drawing.Size(273, 138)
        Me.GroupBoxServer.TabIndex = 19
        Me.GroupBoxServer.TabStop = False
        Me.GroupBoxServer.Text = "Servers"
        '
        'TableLayoutPanelServers
        '
        Me.TableLayoutPanelServers.AutoSize = True
        Me.TableLayoutPanelServers.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelServers.ColumnCount = 2
        Me.TableLayoutPanelServers.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanelServers.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanelServers.Controls.Add(Me.lblLocation, 0, 0)
        Me.TableLayoutPanelServers.Controls.Add(Me.cmbLocation, 1, 0)
        Me.TableLayoutPanelServers.Controls.Add(Me.lblURL, 0, 4)
        Me.TableLayoutPanelServers.Controls.Add(Me.cmbMargin, 1, 4)
        Me.TableLayoutPanelServers.Controls.Add(Me.SSLCheckBox1, 1, 3)
        Me.TableLayoutPanelServers.Controls.Add(Me.txtStreamPort, 1, 2)
        Me.TableLayoutPanelServers.Controls.Add(Me.lblPort, 0, 2)
        Me.TableLayoutPanelServers.Controls.Add(Me.cmbServer, 1, 1)
        Me.TableLayoutPanelServers.Controls.Add(Me.lblFix, 0, 1)
        Me.TableLayoutPanelServers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelServers.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanelServers.Name = "TableLayoutPanelServers"
        Me.TableLayoutPanelServers.RowCount = 5
        Me.TableLayoutPanelServers.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanelServers.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanelServers.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanelServers.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanelServers.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanelServers.Size = New System.Drawing.Size(267, 119)
        Me.TableLayoutPanelServers.TabIndex = 2
        '
        'lblLocation
        '
        Me.lblLocation.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(3, 5)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(48, 13)
        Me.lblLocation.TabIndex = 12
        Me.lblLocation.Text = "Location"
        '
        'cmbLocation
        '
        Me.cmbLocation.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem(AMERICAS_LOCATION_NAME, -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem(EUROPE_LOCATION_NAME, -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem(ASIA_LOCATION_NAME, -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.cmbLocation.Location = New System.Drawing.Point(54, 3)
        Me.cmbLocation.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.cmbLocation.Name = "cmbLocation"
        Me.cmbLocation.Size = New System.Drawing.Size(200, 18)
        Me.cmbLocation.TabIndex = 1
        Me.cmbLocation.Text = "New York"
        '
        'lblURL
        '
        Me.lblURL.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblURL.AutoSize = True
        Me.lblURL.Location = New System.Drawing.Point(19, 100)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(32, 13)
        Me.lblURL.TabIndex = 1
        Me.lblURL.Text = "URL:"
        '
        'cmbMargin
        '
        Me.cmbMargin.Location = New System.Drawing.Point(54, 98)
        Me.cmbMargin.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.cmbMargin.Name = "cmbMargin"
        Me.cmbMargin.Size = New System.Drawing.Size(200, 18)
        Me.cmbMargin.TabIndex = 5
        '
        'SSLCheckBox1
        '
        Me.SSLCheckBox1.AutoSize = True
        Me.SSLCheckBox1.ButtonProperties.BorderOffset = 2
        Me.SSLCheckBox1.Location = New System.Drawing.Point(57, 75)
        Me.SSLCheckBox1.Name = "SSLCheckBox1"
        Me.SSLCheckBox1.Size = New System.Drawing.Size(71, 17)
        Me.SSLCheckBox1.TabIndex = 4
        Me.SSLCheckBox1.Text = "Use SSL "
        Me.SSLCheckBox1.UseVisualStyleBackColor = True
        '
        'txtStreamPort
        '
        Me.txtStreamPort.Location = New System.Drawing.Point(54, 51)
        Me.txtStreamPort.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.txtStreamPort.Name = "txtStreamPort"
        Me.txtStreamPort.Size = New System.Drawing.Size(200, 18)
        Me.txtStreamPort.TabIndex = 3
        '
        'lblPort
        '
        Me.lblPort.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblPort.Location = New System.Drawing.Point(20, 53)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(31, 13)
        Me.lblPort.TabIndex = 10
        Me.lblPort.Text = "Port:"
        Me.lblPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbServer
        '
        Me.cmbServer.Location = New System.Drawing.Point(54, 27)
        Me.cmbServer.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.cmbServer.Name = "cmbServer"
        Me.cmbServer.Size = New System.Drawing.Size(200, 18)
        Me.cmbServer.TabIndex = 2
        '
        'lblFix
        '
        Me.lblFix.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblFix.AutoSize = True
        Me.lblFix.Location = New System.Drawing.Point(25, 29)
        Me.lblFix.Name = "lblFix"
        Me.lblFix.Size = New System.Drawing.Size(26, 13)
        Me.lblFix.TabIndex = 0
        Me.lblFix.Text = "FIX:"
        Me.lblFix.Visible = False
        '
        'GroupBoxLoginInfo
        '
        Me.GroupBoxLoginInfo.AutoSize = True
        Me.GroupBoxLoginInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBoxLoginInfo.Controls.Add(Me.tblConnectionInfo)
        Me.GroupBoxLoginInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxLoginInfo.Location = New System.Drawing.Point(3, 201)
        Me.GroupBoxLoginInfo.Name = "GroupBoxLoginInfo"
        Me.GroupBoxLoginInfo.Size = New System.Drawing.Size(273, 144)
        Me.GroupBoxLoginInfo.TabIndex = 20
        Me.GroupBoxLoginInfo.TabStop = False
        Me.GroupBoxLoginInfo.Text = "Connection"
        '
        'tblConnectionInfo
        '
        Me.tblConnectionInfo.AutoSize = True
        Me.tblConnectionInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tblConnectionInfo.ColumnCount = 2
        Me.tblConnectionInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblConnectionInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblConnectionInfo.Controls.Add(Me.NCheckBoxUseProxy, 0, 3)
        Me.tblConnectionInfo.Controls.Add(Me.NTextBoxResource, 1, 5)
        Me.tblConnectionInfo.Controls.Add(Me.NCheckBoxUseQAResource, 0, 5)
        Me.tblConnectionInfo.Controls.Add(Me.txtUserID, 1, 0)
        Me.tblConnectionInfo.Controls.Add(Me.TextBoxPassword, 1, 1)
        Me.tblConnectionInfo.Controls.Add(Me.lblPassword, 0, 1)
        Me.tblConnectionInfo.Controls.Add(Me.lblUserID, 0, 0)
        Me.tblConnectionInfo.Controls.Add(Me.lblPin, 0, 2)
        Me.tblConnectionInfo.Controls.Add(Me.btnProxyServer, 1, 3)
        Me.tblConnectionInfo.Controls.Add(Me.txtBoxPin, 1, 2)
        Me.tblConnectionInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblConnectionInfo.Location = New System.Drawing.Point(3, 16)
        Me.tblConnectionInfo.Name = "tblConnectionInfo"
        Me.tblConnectionInfo.RowCount = 6
        Me.tblConnectionInfo.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblConnectionInfo.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblConnectionInfo.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblConnectionInfo.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblConnectionInfo.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblConnectionInfo.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblConnectionInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblConnectionInfo.Size = New System.Drawing.Size(267, 125)
        Me.tblConnectionInfo.TabIndex = 21
        '
        'NCheckBoxUseProxy
        '
        Me.NCheckBoxUseProxy.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.NCheckBoxUseProxy.AutoSize = True
        Me.NCheckBoxUseProxy.ButtonProperties.BorderOffset = 2
        Me.NCheckBoxUseProxy.Location = New System.Drawing.Point(3, 78)
        Me.NCheckBoxUseProxy.Name = "NCheckBoxUseProxy"
        Me.NCheckBoxUseProxy.Size = New System.Drawing.Size(108, 17)
        Me.NCheckBoxUseProxy.TabIndex = 9
        Me.NCheckBoxUseProxy.Text = "Use Proxy Server"
        Me.NCheckBoxUseProxy.UseVisualStyleBackColor = True
        '
        'NTextBoxResource
        '
        Me.NTextBoxResource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NTextBoxResource.Location = New System.Drawing.Point(114, 104)
        Me.NTextBoxResource.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.NTextBoxResource.Name = "NTextBoxResource"
        Me.NTextBoxResource.Size = New System.Drawing.Size(162, 18)
        Me.NTextBoxResource.TabIndex = 12
        '
        'NCheckBoxUseQAResource
        '
        Me.NCheckBoxUseQAResource.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.NCheckBoxUseQAResource.AutoSize = True
        Me.NCheckBoxUseQAResource.ButtonProperties.BorderOffset = 2
        Me.NCheckBoxUseQAResource.Location = New System.Drawing.Point(3, 104)
        Me.NCheckBoxUseQAResource.Name = "NCheckBoxUseQAResource"
        Me.NCheckBoxUseQAResource.Size = New System.Drawing.Size(90, 17)
        Me.NCheckBoxUseQAResource.TabIndex = 11
        Me.NCheckBoxUseQAResource.Text = "QA Resource"
        Me.NCheckBoxUseQAResource.UseVisualStyleBackColor = True
        '
        'txtUserID
        '
        Me.txtUserID.Location = New System.Drawing.Point(114, 3)
        Me.txtUserID.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(162, 18)
        Me.txtUserID.TabIndex = 6
        '
        'TextBoxPassword
        '
        Me.TextBoxPassword.Location = New System.Drawing.Point(114, 27)
        Me.TextBoxPassword.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.TextBoxPassword.Name = "TextBoxPassword"
        Me.TextBoxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPassword.Size = New System.Drawing.Size(162, 18)
        Me.TextBoxPassword.TabIndex = 7
        '
        'lblPassword
        '
        Me.lblPassword.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(55, 29)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 12
        Me.lblPassword.Text = "Password:"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUserID
        '
        Me.lblUserID.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblUserID.AutoSize = True
        Me.lblUserID.Location = New System.Drawing.Point(68, 5)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(43, 13)
        Me.lblUserID.TabIndex = 13
        Me.lblUserID.Text = "UserID:"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPin
        '
        Me.lblPin.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblPin.AutoSize = True
        Me.lblPin.Location = New System.Drawing.Point(79, 53)
        Me.lblPin.Name = "lblPin"
        Me.lblPin.Size = New System.Drawing.Size(32, 13)
        Me.lblPin.TabIndex = 23
        Me.lblPin.Text = "OTP:"
        Me.lblPin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnProxyServer
        '
        Me.btnProxyServer.AutoSize = True
        Me.btnProxyServer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnProxyServer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnProxyServer.Location = New System.Drawing.Point(117, 75)
        Me.btnProxyServer.Name = "btnProxyServer"
        Me.btnProxyServer.Size = New System.Drawing.Size(159, 23)
        Me.btnProxyServer.TabIndex = 10
        Me.btnProxyServer.Text = "Configure  "
        Me.btnProxyServer.UseVisualStyleBackColor = False
        '
        'txtBoxPin
        '
        Me.txtBoxPin.Location = New System.Drawing.Point(114, 51)
        Me.txtBoxPin.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.txtBoxPin.Name = "txtBoxPin"
        Me.txtBoxPin.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtBoxPin.Size = New System.Drawing.Size(162, 18)
        Me.txtBoxPin.TabIndex = 8
        '
        'NTextBoxError
        '
        Me.NTextBoxError.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NTextBoxError.Location = New System.Drawing.Point(3, 450)
        Me.NTextBoxError.Multiline = True
        Me.NTextBoxError.Name = "NTextBoxError"
        Me.NTextBoxError.Size = New System.Drawing.Size(273, 144)
        Me.NTextBoxError.TabIndex = 25
        Me.NTextBoxError.Text = " "
        Me.NTextBoxError.Visible = False
        '
        'NTooltip1
        '
        '
        '
        '
        Me.NTooltip1.Content.AutoSizeMask = CType((Nevron.UI.AutoSizeMask.Width Or Nevron.UI.AutoSizeMask.Height), Nevron.UI.AutoSizeMask)
        Me.NTooltip1.Content.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.NTooltip1.Content.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.NTooltip1.Content.TreatAsOneEntity = False
        '
        '
        '
        Me.NTooltip1.Heading.AutoSizeMask = CType((Nevron.UI.AutoSizeMask.Width Or Nevron.UI.AutoSizeMask.Height), Nevron.UI.AutoSizeMask)
        Me.NTooltip1.Heading.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.NTooltip1.Heading.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.NTooltip1.Heading.TreatAsOneEntity = False
        Me.NTooltip1.HideDelay = 100
        Me.NTooltip1.ShowDelay = 700
        '
        'FrmConnect
        '
        Me.AcceptButton = Me.btnConnect
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(279, 597)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConnect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connect..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.GroupBoxServer.ResumeLayout(False)
        Me.GroupBoxServer.PerformLayout()
        Me.TableLayoutPanelServers.ResumeLayout(False)
        Me.TableLayoutPanelServers.PerformLayout()
        Me.GroupBoxLoginInfo.ResumeLayout(False)
        Me.GroupBoxLoginInfo.PerformLayout()
        Me.tblConnectionInfo.ResumeLayout(False)
        Me.tblConnectionInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LanguageCtrl1 As OurControls.LanguageCtrl
    Friend WithEvents GroupBoxServer As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents lblFix As System.Windows.Forms.Label
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents cmbServer As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents cmbMargin As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents GroupBoxLoginInfo As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents tblConnectionInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtUserID As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents TextBoxPassword As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtStreamPort As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents SSLCheckBox1 As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnConnect As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnCancel As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnProxyServer As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblConnectionStatus As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelServers As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnErrorDetails As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents NTextBoxError As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents NTooltip1 As Nevron.UI.WinForm.Controls.NTooltip
    Friend WithEvents lblPin As System.Windows.Forms.Label
    Friend WithEvents txtBoxPin As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents NTextBoxResource As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents NCheckBoxUseQAResource As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents NCheckBoxUseProxy As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents cmbLocation As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblLocation As System.Windows.Forms.Label
End Class
