<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class FrmLogViewer
        Inherits Utilities.BaseForm

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()

            End If
            MyBase.Dispose(disposing)
            RemoveHandler logger.AddedApplicationLogData, AddressOf AddedApplicationLogData
            RemoveHandler logger.AddedActivityLogData, AddressOf AddedActivityLogData

        End Sub
        Friend WithEvents btnClose As Nevron.UI.WinForm.Controls.NButton

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LanroTra.FrmLogViewer))
            Me.btnClose = New Nevron.UI.WinForm.Controls.NButton()
            Me.btnGetMoreData = New Nevron.UI.WinForm.Controls.NButton()
            Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
            Me.TabPageActivityLog = New Nevron.UI.WinForm.Controls.NTabPage()
            Me.dtgActivity = New Nevron.UI.WinForm.Controls.NDataGridView()
            Me.datetimeActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.fromActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.requestidActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.orderidActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.execidActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.typeActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.currencyActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.sideActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.amountActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.rateActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.statusActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.expirationActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.actionActivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.TabControlLog = New Nevron.UI.WinForm.Controls.NTabControl()
            Me.TabPageApplicationLog = New Nevron.UI.WinForm.Controls.NTabPage()
            Me.dtgvLog = New Nevron.UI.WinForm.Controls.NDataGridView()
            Me.datetimeapplication = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.typeapplication = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.messageapplication = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.TabPageMMAudit = New Nevron.UI.WinForm.Controls.NTabPage()
            Me.dtgMoneyManagerAudit = New Nevron.UI.WinForm.Controls.NDataGridView()
            Me.datetimeAudit = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.TypeAudit = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.MessageAudit = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
            Me.NCommandBarsManager1 = New Nevron.UI.WinForm.Controls.NCommandBarsManager(Me.components)
            Me.NMenuBar1 = New Nevron.UI.WinForm.Controls.NMenuBar()
            Me.NFileCommand = New Nevron.UI.WinForm.Controls.NCommand()
            Me.NSaveAsCommand = New Nevron.UI.WinForm.Controls.NCommand()
            Me.NClearApplicationLog = New Nevron.UI.WinForm.Controls.NCommand()
            Me.NClearActivityLog = New Nevron.UI.WinForm.Controls.NCommand()
            Me.NClearAuditLog = New Nevron.UI.WinForm.Controls.NCommand()
            Me.NEditCommand = New Nevron.UI.WinForm.Controls.NCommand()
            Me.NCopyCommand = New Nevron.UI.WinForm.Controls.NCommand()
            Me.NSelectAllCommand = New Nevron.UI.WinForm.Controls.NCommand()
            Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
            Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
            Me.TabPageActivityLog.SuspendLayout()
            CType(Me.dtgActivity, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.TabControlLog.SuspendLayout()
            Me.TabPageApplicationLog.SuspendLayout()
            CType(Me.dtgvLog, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.TabPageMMAudit.SuspendLayout()
            CType(Me.dtgMoneyManagerAudit, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.TableLayoutPanel2.SuspendLayout()
            Me.SuspendLayout()
            '
            'btnClose
            '
            Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnClose.Location = New System.Drawing.Point(595, 3)
            Me.btnClose.Name = "btnClose"
            Me.btnClose.Size = New System.Drawing.Size(75, 23)
            Me.btnClose.TabIndex = 2
            Me.btnClose.Text = "Close"
            Me.btnClose.UseVisualStyleBackColor = False
            '
            'btnGetMoreData
            '
            Me.btnGetMoreData.Anchor = System.Windows.Forms.AnchorStyles.Left
            Me.btnGetMoreData.AutoSize = True
            Me.btnGetMoreData.Location = New System.Drawing.Point(514, 3)
            Me.btnGetMoreData.Name = "btnGetMoreData"
            Me.btnGetMoreData.Size = New System.Drawing.Size(75, 23)
            Me.btnGetMoreData.TabIndex = 8
            Me.btnGetMoreData.Text = "Get More"
            Me.btnGetMoreData.UseVisualStyleBackColor = False
            '
            'TabPageActivityLog
            '
            Me.TabPageActivityLog.Controls.Add(Me.dtgActivity)
            Me.TabPageActivityLog.Location = New System.Drawing.Point(4, 29)
            Me.TabPageActivityLog.Name = "TabPageActivityLog"
            Me.TabPageActivityLog.Padding = New System.Windows.Forms.Padding(3)
            Me.TabPageActivityLog.Size = New System.Drawing.Size(665, 393)
            Me.TabPageActivityLog.TabIndex = 0
            Me.TabPageActivityLog.Text = "Activity Log"
            '
            'dtgActivity
            '
            Me.dtgActivity.AllowUserToAddRows = False
            Me.dtgActivity.AllowUserToDeleteRows = False
            Me.dtgActivity.AllowUserToOrderColumns = True
            Me.dtgActivity.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
            Me.dtgActivity.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
            Me.dtgActivity.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
            Me.dtgActivity.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Me.dtgActivity.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.datetimeActivity, Me.fromActivity, Me.requestidActivity, Me.orderidActivity, Me.execidActivity, Me.typeActivity, Me.currencyActivity, Me.sideActivity, Me.amountActivity, Me.rateActivity, Me.statusActivity, Me.expirationActivity, Me.actionActivity})
            DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
            DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            DataGridViewCellStyle14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
            DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
            DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
            DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgActivity.DefaultCellStyle = DataGridViewCellStyle14
            Me.dtgActivity.Dock = System.Windows.Forms.DockStyle.Fill
            Me.dtgActivity.GridColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
            Me.dtgActivity.Location = New System.Drawing.Point(3, 3)
            Me.dtgActivity.Name = "dtgActivity"
            Me.dtgActivity.ReadOnly = True
            DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgActivity.RowsDefaultCellStyle = DataGridViewCellStyle10
            Me.dtgActivity.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgActivity.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgActivity.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
            Me.dtgActivity.Size = New System.Drawing.Size(659, 387)
            Me.dtgActivity.TabIndex = 5
            Me.dtgActivity.UseColumnContextMenu = False
            '
            'datetimeActivity
            '
            Me.datetimeActivity.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.datetimeActivity.DataPropertyName = "datetimeActivity"
            Me.datetimeActivity.HeaderText = "Date/Time"
            Me.datetimeActivity.Name = "datetimeActivity"
            Me.datetimeActivity.ReadOnly = True
            '
            'fromActivity
            '
            Me.fromActivity.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.fromActivity.DataPropertyName = "fromActivity"
            Me.fromActivity.HeaderText = "From"
            Me.fromActivity.Name = "fromActivity"
            Me.fromActivity.ReadOnly = True
            '
            'requestidActivity
            '
            Me.requestidActivity.DataPropertyName = "requestidActivity"
            DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.requestidActivity.DefaultCellStyle = DataGridViewCellStyle11
            Me.requestidActivity.HeaderText = "Request ID"
            Me.requestidActivity.Name = "requestidActivity"
            Me.requestidActivity.ReadOnly = True
            '
            'orderidActivity
            '
            Me.orderidActivity.DataPropertyName = "orderidActivity"
            Me.orderidActivity.HeaderText = "Order ID"
            Me.orderidActivity.Name = "orderidActivity"
            Me.orderidActivity.ReadOnly = True
            '
            'execidActivity
            '
            Me.execidActivity.DataPropertyName = "execidActivity"
            Me.execidActivity.HeaderText = "Execution ID"
            Me.execidActivity.Name = "execidActivity"
            Me.execidActivity.ReadOnly = True
            '
            'typeActivity
            '
            Me.typeActivity.DataPropertyName = "typeActivity"
            Me.typeActivity.HeaderText = "Type"
            Me.typeActivity.Name = "typeActivity"
            Me.typeActivity.ReadOnly = True
            '
            'currencyActivity
            '
            Me.currencyActivity.DataPropertyName = "currencyActivity"
            Me.currencyActivity.HeaderText = "Currency"
            Me.currencyActivity.Name = "currencyActivity"
            Me.currencyActivity.ReadOnly = True
            '
            'sideActivity
            '
            Me.sideActivity.DataPropertyName = "sideActivity"
            Me.sideActivity.HeaderText = "Side"
            Me.sideActivity.Name = "sideActivity"
            Me.sideActivity.ReadOnly = True
            '
            'amountActivity
            '
            Me.amountActivity.DataPropertyName = "amountActivity"
            Me.amountActivity.HeaderText = "Amount"
            Me.amountActivity.Name = "amountActivity"
            Me.amountActivity.ReadOnly = True
            '
            'rateActivity
            '
            Me.rateActivity.DataPropertyName = "rateActivity"
            Me.rateActivity.HeaderText = "Rate"
            Me.rateActivity.Name = "rateActivity"
            Me.rateActivity.ReadOnly = True
            '
            'statusActivity
            '
            Me.statusActivity.DataPropertyName = "statusActivity"
            Me.statusActivity.HeaderText = "Status"
            Me.statusActivity.Name = "statusActivity"
            Me.statusActivity.ReadOnly = True
            '
            'expirationActivity
            '
            Me.expirationActivity.DataPropertyName = "expirationActivity"
            Me.expirationActivity.HeaderText = "Expiration"
            Me.expirationActivity.Name = "expirationActivity"
            Me.expirationActivity.ReadOnly = True
            '
            'actionActivity
            '
            Me.actionActivity.DataPropertyName = "actionActivity"
            Me.actionActivity.HeaderText = "Action"
            Me.actionActivity.Name = "actionActivity"
            Me.actionActivity.ReadOnly = True
            '
            'TabControlLog
            '
            Me.TabControlLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.TabControlLog.Controls.Add(Me.TabPageApplicationLog)
            Me.TabControlLog.Controls.Add(Me.TabPageActivityLog)
            Me.TabControlLog.Controls.Add(Me.TabPageMMAudit)
            Me.TabControlLog.Location = New System.Drawing.Point(0, 24)
            Me.TabControlLog.Name = "TabControlLog"
            Me.TabControlLog.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
            Me.TabControlLog.Selectable = True
            Me.TabControlLog.SelectedIndex = 2
            Me.TabControlLog.Size = New System.Drawing.Size(673, 426)
            Me.TabControlLog.TabIndex = 9
            '
            'TabPageApplicationLog
            '
            Me.TabPageApplicationLog.Controls.Add(Me.dtgvLog)
            Me.TabPageApplicationLog.Location = New System.Drawing.Point(4, 29)
            Me.TabPageApplicationLog.Name = "TabPageApplicationLog"
            Me.TabPageApplicationLog.Padding = New System.Windows.Forms.Padding(3)
            Me.TabPageApplicationLog.Size = New System.Drawing.Size(665, 393)
            Me.TabPageApplicationLog.TabIndex = 1
            Me.TabPageApplicationLog.Text = "Application Log"
            '
            'dtgvLog
            '
            Me.dtgvLog.AllowUserToAddRows = False
            Me.dtgvLog.AllowUserToDeleteRows = False
            Me.dtgvLog.AllowUserToOrderColumns = True
            Me.dtgvLog.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
            Me.dtgvLog.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
            Me.dtgvLog.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
            Me.dtgvLog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Me.dtgvLog.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.datetimeapplication, Me.typeapplication, Me.messageapplication})
            DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
            DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            DataGridViewCellStyle4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
            DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
            DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
            DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgvLog.DefaultCellStyle = DataGridViewCellStyle4
            Me.dtgvLog.Dock = System.Windows.Forms.DockStyle.Fill
            Me.dtgvLog.GridColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
            Me.dtgvLog.Location = New System.Drawing.Point(3, 3)
            Me.dtgvLog.Name = "dtgvLog"
            Me.dtgvLog.ReadOnly = True
            DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgvLog.RowsDefaultCellStyle = DataGridViewCellStyle1
            Me.dtgvLog.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgvLog.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgvLog.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
            Me.dtgvLog.Size = New System.Drawing.Size(659, 387)
            Me.dtgvLog.TabIndex = 6
            Me.dtgvLog.UseColumnContextMenu = False
            '
            'datetimeapplication
            '
            Me.datetimeapplication.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.datetimeapplication.DataPropertyName = "datetimeapplication"
            Me.datetimeapplication.HeaderText = "Date/Time"
            Me.datetimeapplication.Name = "datetimeapplication"
            Me.datetimeapplication.ReadOnly = True
            '
            'typeapplication
            '
            Me.typeapplication.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.typeapplication.DataPropertyName = "typeapplication"
            Me.typeapplication.HeaderText = "Type"
            Me.typeapplication.Name = "typeapplication"
            Me.typeapplication.ReadOnly = True
            '
            'messageapplication
            '
            Me.messageapplication.DataPropertyName = "messageapplication"
            DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.messageapplication.DefaultCellStyle = DataGridViewCellStyle2
            Me.messageapplication.HeaderText = "Message"
            Me.messageapplication.Name = "messageapplication"
            Me.messageapplication.ReadOnly = True
            '
            'TabPageMMAudit
            '
            Me.TabPageMMAudit.Controls.Add(Me.dtgMoneyManagerAudit)
            Me.TabPageMMAudit.Location = New System.Drawing.Point(4, 29)
            Me.TabPageMMAudit.Name = "TabPageMMAudit"
            Me.TabPageMMAudit.Size = New System.Drawing.Size(665, 393)
            Me.TabPageMMAudit.TabIndex = 2
            Me.TabPageMMAudit.Text = "Audit Log"
            '
            'dtgMoneyManagerAudit
            '
            Me.dtgMoneyManagerAudit.AllowUserToAddRows = False
            Me.dtgMoneyManagerAudit.AllowUserToDeleteRows = False
            Me.dtgMoneyManagerAudit.AllowUserToOrderColumns = True
            Me.dtgMoneyManagerAudit.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
            Me.dtgMoneyManagerAudit.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
            Me.dtgMoneyManagerAudit.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
            Me.dtgMoneyManagerAudit.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Me.dtgMoneyManagerAudit.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.datetimeAudit, Me.TypeAudit, Me.MessageAudit})
            DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
            DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            DataGridViewCellStyle17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
            DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
            DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
            DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgMoneyManagerAudit.DefaultCellStyle = DataGridViewCellStyle17
            Me.dtgMoneyManagerAudit.Dock = System.Windows.Forms.DockStyle.Fill
            Me.dtgMoneyManagerAudit.GridColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
            Me.dtgMoneyManagerAudit.Location = New System.Drawing.Point(0, 0)
            Me.dtgMoneyManagerAudit.Name = "dtgMoneyManagerAudit"
            Me.dtgMoneyManagerAudit.ReadOnly = True
            DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgMoneyManagerAudit.RowsDefaultCellStyle = DataGridViewCellStyle18
            Me.dtgMoneyManagerAudit.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgMoneyManagerAudit.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
            Me.dtgMoneyManagerAudit.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
            Me.dtgMoneyManagerAudit.Size = New System.Drawing.Size(665, 393)
            Me.dtgMoneyManagerAudit.TabIndex = 7
            Me.dtgMoneyManagerAudit.UseColumnContextMenu = False
            '
            'datetimeAudit
            '
            Me.datetimeAudit.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.datetimeAudit.DataPropertyName = "datetimeaudit"
            Me.datetimeAudit.HeaderText = "Date/Time"
            Me.datetimeAudit.Name = "datetimeAudit"
            Me.datetimeAudit.ReadOnly = True
            '
            'TypeAudit
            '
            Me.TypeAudit.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.TypeAudit.DataPropertyName = "typeaudit"
            Me.TypeAudit.HeaderText = "Type"
            Me.TypeAudit.Name = "TypeAudit"
            Me.TypeAudit.ReadOnly = True
            '
            'MessageAudit
            '
            Me.MessageAudit.DataPropertyName = "messageaudit"
            DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.MessageAudit.DefaultCellStyle = DataGridViewCellStyle15
            Me.MessageAudit.HeaderText = "Message"
            Me.MessageAudit.Name = "MessageAudit"
            Me.MessageAudit.ReadOnly = True
            '
            'TableLayoutPanel1
            '
            Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
            Me.TableLayoutPanel1.AutoSize = True
            Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
            Me.TableLayoutPanel1.ColumnCount = 2
            Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
            Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
            Me.TableLayoutPanel1.Location = New System.Drawing.Point(470, 462)
            Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
            Me.TableLayoutPanel1.RowCount = 2
            Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
            Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
            Me.TableLayoutPanel1.Size = New System.Drawing.Size(0, 20)
            Me.TableLayoutPanel1.TabIndex = 10
            '
            'NCommandBarsManager1
            '
            Me.NCommandBarsManager1.ParentControl = Me
            Me.NCommandBarsManager1.Toolbars.Add(Me.NMenuBar1)
            '
            'NMenuBar1
            '
            Me.NMenuBar1.AutoDropDownDelay = False
            Me.NMenuBar1.BackgroundType = Nevron.UI.WinForm.Controls.BackgroundType.Linear
            Me.NMenuBar1.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.NFileCommand, Me.NEditCommand})
            Me.NMenuBar1.DefaultCommandStyle = Nevron.UI.WinForm.Controls.CommandStyle.TextOnly
            Me.NMenuBar1.DefaultLocation = New System.Drawing.Point(0, 0)
            Me.NMenuBar1.HasPendantCommand = False
            Me.NMenuBar1.Name = "NMenuBar1"
            Me.NMenuBar1.PrefferedRowIndex = 0
            Me.NMenuBar1.RowIndex = 0
            Me.NMenuBar1.ShowTooltips = False
            Me.NMenuBar1.Text = "Menu Bar"
            '
            'NFileCommand
            '
            Me.NFileCommand.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.NSaveAsCommand, Me.NClearApplicationLog, Me.NClearActivityLog, Me.NClearAuditLog})
            Me.NFileCommand.Properties.ShowArrowStyle = Nevron.UI.WinForm.Controls.ShowArrowStyle.[False]
            Me.NFileCommand.Properties.Text = "File"
            '
            'NSaveAsCommand
            '
            Me.NSaveAsCommand.Properties.Style = Nevron.UI.WinForm.Controls.CommandStyle.TextOnly
            Me.NSaveAsCommand.Properties.Text = "Save As ..."
            '
            'NClearApplicationLog
            '
            Me.NClearApplicationLog.Properties.Text = "Clear Application Log"
            '
            'NClearActivityLog
            '
            Me.NClearActivityLog.Properties.Text = "Clear Activity Log"
            '
            'NClearAuditLog
            '
            Me.NClearAuditLog.Properties.Text = "Clear Audit Log"
            '
            'NEditCommand
            '
            Me.NEditCommand.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.NCopyCommand, Me.NSelectAllCommand})
            Me.NEditCommand.Properties.ShowArrowStyle = Nevron.UI.WinForm.Controls.ShowArrowStyle.[False]
            Me.NEditCommand.Properties.Text = "Edit"
            '
            'NCopyCommand
            '
            Me.NCopyCommand.Properties.Text = "Copy"
            '
            'NSelectAllCommand
            '
            Me.NSelectAllCommand.Properties.Text = "Select All"
            '
            'TableLayoutPanel2
            '
            Me.TableLayoutPanel2.AutoSize = True
            Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
            Me.TableLayoutPanel2.ColumnCount = 3
            Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
            Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
            Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
            Me.TableLayoutPanel2.Controls.Add(Me.btnClose, 2, 0)
            Me.TableLayoutPanel2.Controls.Add(Me.btnGetMoreData, 1, 0)
            Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 457)
            Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
            Me.TableLayoutPanel2.RowCount = 1
            Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
            Me.TableLayoutPanel2.Size = New System.Drawing.Size(673, 29)
            Me.TableLayoutPanel2.TabIndex = 9
            '
            'DataGridViewTextBoxColumn1
            '
            Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.DataGridViewTextBoxColumn1.DataPropertyName = "datetimeActivity"
            Me.DataGridViewTextBoxColumn1.HeaderText = "Date/Time"
            Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
            Me.DataGridViewTextBoxColumn1.ReadOnly = True
            '
            'DataGridViewTextBoxColumn2
            '
            Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.DataGridViewTextBoxColumn2.DataPropertyName = "fromActivity"
            Me.DataGridViewTextBoxColumn2.HeaderText = "From"
            Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
            Me.DataGridViewTextBoxColumn2.ReadOnly = True
            '
            'DataGridViewTextBoxColumn3
            '
            Me.DataGridViewTextBoxColumn3.DataPropertyName = "requestidActivity"
            DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle9
            Me.DataGridViewTextBoxColumn3.HeaderText = "Request ID"
            Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
            Me.DataGridViewTextBoxColumn3.ReadOnly = True
            Me.DataGridViewTextBoxColumn3.Width = 38
            '
            'DataGridViewTextBoxColumn4
            '
            Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.DataGridViewTextBoxColumn4.DataPropertyName = "orderidActivity"
            Me.DataGridViewTextBoxColumn4.HeaderText = "Order ID"
            Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
            Me.DataGridViewTextBoxColumn4.ReadOnly = True
            Me.DataGridViewTextBoxColumn4.Width = 38
            '
            'DataGridViewTextBoxColumn5
            '
            Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.DataGridViewTextBoxColumn5.DataPropertyName = "execidActivity"
            Me.DataGridViewTextBoxColumn5.HeaderText = "Execution ID"
            Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
            Me.DataGridViewTextBoxColumn5.ReadOnly = True
            Me.DataGridViewTextBoxColumn5.Width = 37
            '
            'DataGridViewTextBoxColumn6
            '
            Me.DataGridViewTextBoxColumn6.DataPropertyName = "typeActivity"
            DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle7
            Me.DataGridViewTextBoxColumn6.HeaderText = "Type"
            Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
            Me.DataGridViewTextBoxColumn6.ReadOnly = True
            Me.DataGridViewTextBoxColumn6.Width = 38
            '
            'DataGridViewTextBoxColumn7
            '
            Me.DataGridViewTextBoxColumn7.DataPropertyName = "currencyActivity"
            Me.DataGridViewTextBoxColumn7.HeaderText = "Currency"
            Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
            Me.DataGridViewTextBoxColumn7.ReadOnly = True
            Me.DataGridViewTextBoxColumn7.Width = 38
            '
            'DataGridViewTextBoxColumn8
            '
            Me.DataGridViewTextBoxColumn8.DataPropertyName = "sideActivity"
            Me.DataGridViewTextBoxColumn8.HeaderText = "Side"
            Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
            Me.DataGridViewTextBoxColumn8.ReadOnly = True
            Me.DataGridViewTextBoxColumn8.Width = 38
            '
            'DataGridViewTextBoxColumn9
            '
            Me.DataGridViewTextBoxColumn9.DataPropertyName = "amountActivity"
            Me.DataGridViewTextBoxColumn9.HeaderText = "Amount"
            Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
            Me.DataGridViewTextBoxColumn9.ReadOnly = True
            Me.DataGridViewTextBoxColumn9.Width = 38
            '
            'DataGridViewTextBoxColumn10
            '
            Me.DataGridViewTextBoxColumn10.DataPropertyName = "rateActivity"
            Me.DataGridViewTextBoxColumn10.HeaderText = "Rate"
            Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
            Me.DataGridViewTextBoxColumn10.ReadOnly = True
            Me.DataGridViewTextBoxColumn10.Width = 38
            '
            'DataGridViewTextBoxColumn11
            '
            Me.DataGridViewTextBoxColumn11.DataPropertyName = "statusActivity"
            Me.DataGridViewTextBoxColumn11.HeaderText = "Status"
            Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
            Me.DataGridViewTextBoxColumn11.ReadOnly = True
            Me.DataGridViewTextBoxColumn11.Width = 37
            '
            'DataGridViewTextBoxColumn12
            '
            Me.DataGridViewTextBoxColumn12.DataPropertyName = "expirationActivity"
            Me.DataGridViewTextBoxColumn12.HeaderText = "Expiration"
            Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
            Me.DataGridViewTextBoxColumn12.ReadOnly = True
            Me.DataGridViewTextBoxColumn12.Width = 38
            '
            'DataGridViewTextBoxColumn13
            '
            Me.DataGridViewTextBoxColumn13.DataPropertyName = "actionActivity"
            Me.DataGridViewTextBoxColumn13.HeaderText = "Action"
            Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
            Me.DataGridViewTextBoxColumn13.ReadOnly = True
            Me.DataGridViewTextBoxColumn13.Width = 38
            '
            'DataGridViewTextBoxColumn14
            '
            Me.DataGridViewTextBoxColumn14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.DataGridViewTextBoxColumn14.DataPropertyName = "datetimeaudit"
            Me.DataGridViewTextBoxColumn14.HeaderText = "Date/Time"
            Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
            Me.DataGridViewTextBoxColumn14.ReadOnly = True
            Me.DataGridViewTextBoxColumn14.Width = 37
            '
            'DataGridViewTextBoxColumn15
            '
            Me.DataGridViewTextBoxColumn15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.DataGridViewTextBoxColumn15.DataPropertyName = "typeaudit"
            Me.DataGridViewTextBoxColumn15.HeaderText = "Type"
            Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
            Me.DataGridViewTextBoxColumn15.ReadOnly = True
            Me.DataGridViewTextBoxColumn15.Width = 38
            '
            'DataGridViewTextBoxColumn16
            '
            Me.DataGridViewTextBoxColumn16.DataPropertyName = "messageaudit"
            DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.DataGridViewTextBoxColumn16.DefaultCellStyle = DataGridViewCellStyle8
            Me.DataGridViewTextBoxColumn16.HeaderText = "Message"
            Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
            Me.DataGridViewTextBoxColumn16.ReadOnly = True
            Me.DataGridViewTextBoxColumn16.Width = 422
            '
            'DataGridViewTextBoxColumn17
            '
            Me.DataGridViewTextBoxColumn17.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.DataGridViewTextBoxColumn17.DataPropertyName = "datetimeapplication"
            Me.DataGridViewTextBoxColumn17.HeaderText = "Date/Time"
            Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
            Me.DataGridViewTextBoxColumn17.ReadOnly = True
            '
            'DataGridViewTextBoxColumn18
            '
            Me.DataGridViewTextBoxColumn18.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            Me.DataGridViewTextBoxColumn18.DataPropertyName = "typeapplication"
            Me.DataGridViewTextBoxColumn18.HeaderText = "Type"
            Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
            Me.DataGridViewTextBoxColumn18.ReadOnly = True
            '
            'DataGridViewTextBoxColumn19
            '
            Me.DataGridViewTextBoxColumn19.DataPropertyName = "messageapplication"
            DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
            Me.DataGridViewTextBoxColumn19.DefaultCellStyle = DataGridViewCellStyle12
            Me.DataGridViewTextBoxColumn19.HeaderText = "Message"
            Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
            Me.DataGridViewTextBoxColumn19.ReadOnly = True
            Me.DataGridViewTextBoxColumn19.Width = 416
            '
            'FrmLogViewer
            '
            Me.CancelButton = Me.btnClose
            Me.ClientSize = New System.Drawing.Size(673, 486)
            Me.Controls.Add(Me.TableLayoutPanel1)
            Me.Controls.Add(Me.TabControlLog)
            Me.Controls.Add(Me.TableLayoutPanel2)
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.Name = "FrmLogViewer"
            Me.TabPageActivityLog.ResumeLayout(False)
            CType(Me.dtgActivity, System.ComponentModel.ISupportInitialize).EndInit()
            Me.TabControlLog.ResumeLayout(False)
            Me.TabPageApplicationLog.ResumeLayout(False)
            CType(Me.dtgvLog, System.ComponentModel.ISupportInitialize).EndInit()
            Me.TabPageMMAudit.ResumeLayout(False)
            CType(Me.dtgMoneyManagerAudit, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.TableLayoutPanel2.ResumeLayout(False)
            Me.TableLayoutPanel2.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Friend WithEvents btnGetMoreData As Nevron.UI.WinForm.Controls.NButton
        Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
        Friend WithEvents TabPageActivityLog As Nevron.UI.WinForm.Controls.NTabPage
        Friend WithEvents dtgActivity As Nevron.UI.WinForm.Controls.NDataGridView
        Friend WithEvents TabControlLog As Nevron.UI.WinForm.Controls.NTabControl
        Friend WithEvents TabPageApplicationLog As Nevron.UI.WinForm.Controls.NTabPage
        Friend WithEvents dtgvLog As Nevron.UI.WinForm.Controls.NDataGridView
        Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
        Friend WithEvents NCommandBarsManager1 As Nevron.UI.WinForm.Controls.NCommandBarsManager
        Friend WithEvents NMenuBar1 As Nevron.UI.WinForm.Controls.NMenuBar
        Friend WithEvents NFileCommand As Nevron.UI.WinForm.Controls.NCommand
        Friend WithEvents NSaveAsCommand As Nevron.UI.WinForm.Controls.NCommand
        Friend WithEvents NClearApplicationLog As Nevron.UI.WinForm.Controls.NCommand
        Friend WithEvents NClearActivityLog As Nevron.UI.WinForm.Controls.NCommand
        Friend WithEvents NEditCommand As Nevron.UI.WinForm.Controls.NCommand
        Friend WithEvents NCopyCommand As Nevron.UI.WinForm.Controls.NCommand
        Friend WithEvents NSelectAllCommand As Nevron.UI.WinForm.Controls.NCommand
        Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
        Friend WithEvents TabPageMMAudit As Nevron.UI.WinForm.Controls.NTabPage
        Friend WithEvents dtgMoneyManagerAudit As Nevron.UI.WinForm.Controls.NDataGridView
        Friend WithEvents datetimeAudit As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents TypeAudit As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents MessageAudit As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents datetimeActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents fromActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents requestidActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents orderidActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents execidActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents typeActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents currencyActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents sideActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents amountActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents rateActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents statusActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents expirationActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents actionActivity As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents datetimeapplication As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents typeapplication As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents messageapplication As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents NClearAuditLog As Nevron.UI.WinForm.Controls.NCommand
        Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn

    End Class
