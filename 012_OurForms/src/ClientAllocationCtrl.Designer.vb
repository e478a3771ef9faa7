<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ClientAllocationCtrl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing AndAlso _presenter IsNot Nothing Then _presenter.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClientAllocationCtrl))
        Me.MMButtonApply = New Nevron.UI.WinForm.Controls.NButton()
        Me.txtboxSearch = New Nevron.UI.WinForm.Controls.NRichTextBox()
        Me.txtboxOmittedSearch = New Nevron.UI.WinForm.Controls.NRichTextBox()
        Me.MMLabelTotalAllocation = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblActiveClients = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.usergrid = New Nevron.UI.WinForm.Controls.NDataGridView()
        Me.selectallusergrid = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.accountusergrid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.amountusergrid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.commissionusergrid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.accountbalanceusergrid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.equityusergrid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.logonusergrid = New Utilities.DataGridViewDisableButtonColumn()
        Me.lblOmittedClients = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.omittedUsersGrid = New Nevron.UI.WinForm.Controls.NDataGridView()
        Me.removeomittedUsersGrid = New Utilities.DataGridViewDisableButtonColumn()
        Me.accountomittedUsersGrid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MMButtonUndo = New Nevron.UI.WinForm.Controls.NButton()
        Me.MMButtonSave = New Nevron.UI.WinForm.Controls.NButton()
        Me.TableLayoutPanelCtrl = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelAllocateBy = New System.Windows.Forms.Panel()
        Me.rdbManual = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.lblAllocateBy = New System.Windows.Forms.Label()
        Me.rdbEquity = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdbBalance = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.PanelManualAllocate = New System.Windows.Forms.Panel()
        Me.nudManualAllocationEntry = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.PanelAllocationGroup = New System.Windows.Forms.Panel()
        Me.lblAllocationGroup = New System.Windows.Forms.Label()
        Me.ComboBoxGroups = New Nevron.UI.WinForm.Controls.NComboBox()
        Me.PanelAllocationManagement = New System.Windows.Forms.Panel()
        Me.lblAllocationManagement = New System.Windows.Forms.Label()
        Me.rdbPAMM = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdbLAMM = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.TableLayoutPanelSaveUndo = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelLotSize = New System.Windows.Forms.Panel()
        Me.lblSilver = New System.Windows.Forms.Label()
        Me.lblGold = New System.Windows.Forms.Label()
        Me.nudLotSizeAU = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.nudLotSizeAG = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudLotSize = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.DataGridViewDisableButtonColumn1 = New Utilities.DataGridViewDisableButtonColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewDisableButtonColumn2 = New Utilities.DataGridViewDisableButtonColumn()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewButtonColumn2 = New System.Windows.Forms.DataGridViewButtonColumn()
        CType(Me.MMLabelTotalAllocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblActiveClients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.usergrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOmittedClients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.omittedUsersGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanelCtrl.SuspendLayout()
        Me.PanelAllocateBy.SuspendLayout()
        Me.PanelManualAllocate.SuspendLayout()
        CType(Me.nudManualAllocationEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelAllocationGroup.SuspendLayout()
        Me.PanelAllocationManagement.SuspendLayout()
        Me.TableLayoutPanelSaveUndo.SuspendLayout()
        Me.PanelLotSize.SuspendLayout()
        CType(Me.nudLotSizeAU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLotSizeAG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLotSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MMButtonApply
        '
        Me.MMButtonApply.Location = New System.Drawing.Point(71, 3)
        Me.MMButtonApply.Name = "MMButtonApply"
        Me.MMButtonApply.Size = New System.Drawing.Size(54, 20)
        Me.MMButtonApply.TabIndex = 34
        Me.MMButtonApply.Text = "Apply"
        Me.MMButtonApply.UseVisualStyleBackColor = False
        '
        'txtboxSearch
        '
        Me.txtboxSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtboxSearch.Location = New System.Drawing.Point(5, 316)
        Me.txtboxSearch.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.txtboxSearch.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtboxSearch.Multiline = False
        Me.txtboxSearch.Name = "txtboxSearch"
        Me.txtboxSearch.Size = New System.Drawing.Size(628, 20)
        Me.txtboxSearch.TabIndex = 48
        Me.txtboxSearch.Text = "Enter Search ..."
        '
        'txtboxOmittedSearch
        '
        Me.txtboxOmittedSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtboxOmittedSearch.Location = New System.Drawing.Point(641, 316)
        Me.txtboxOmittedSearch.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.txtboxOmittedSearch.MaximumSize = New System.Drawing.Size(0, 20)
        Me.txtboxOmittedSearch.Multiline = False
        Me.txtboxOmittedSearch.Name = "txtboxOmittedSearch"
        Me.txtboxOmittedSearch.Size = New System.Drawing.Size(418, 20)
        Me.txtboxOmittedSearch.TabIndex = 50
        Me.txtboxOmittedSearch.Text = "Enter Search ..."
        '
        'MMLabelTotalAllocation
        '
        Me.TableLayoutPanelCtrl.SetColumnSpan(Me.MMLabelTotalAllocation, 2)
        Me.MMLabelTotalAllocation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MMLabelTotalAllocation.FillInfo.Draw = False
        Me.MMLabelTotalAllocation.ForeColor = System.Drawing.Color.Black
        Me.MMLabelTotalAllocation.Item.Image = CType(resources.GetObject("MMLabelTotalAllocation.Item.Image"), System.Drawing.Image)
        Me.MMLabelTotalAllocation.Item.Text = "Total Allocation:"
        Me.MMLabelTotalAllocation.Location = New System.Drawing.Point(5, 339)
        Me.MMLabelTotalAllocation.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.MMLabelTotalAllocation.Name = "MMLabelTotalAllocation"
        Me.MMLabelTotalAllocation.ShadowInfo.Draw = False
        Me.MMLabelTotalAllocation.Size = New System.Drawing.Size(1054, 20)
        Me.MMLabelTotalAllocation.StrokeInfo.Draw = False
        Me.MMLabelTotalAllocation.TabIndex = 47
        '
        'lblActiveClients
        '
        Me.lblActiveClients.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActiveClients.FillInfo.Draw = False
        Me.lblActiveClients.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActiveClients.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.GraphicsCore.FontStyleEx.Bold)
        Me.lblActiveClients.Location = New System.Drawing.Point(2, 63)
        Me.lblActiveClients.Margin = New System.Windows.Forms.Padding(0)
        Me.lblActiveClients.MaximumSize = New System.Drawing.Size(0, 25)
        Me.lblActiveClients.Name = "lblActiveClients"
        Me.lblActiveClients.ShadowInfo.Draw = False
        Me.lblActiveClients.Size = New System.Drawing.Size(634, 25)
        Me.lblActiveClients.TabIndex = 43
        Me.lblActiveClients.Text = "Active Clients"
        '
        'usergrid
        '
        Me.usergrid.AllowUserToAddRows = False
        Me.usergrid.AllowUserToDeleteRows = False
        Me.usergrid.AllowUserToResizeRows = False
        Me.usergrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.usergrid.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.usergrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.usergrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.selectallusergrid, Me.accountusergrid, Me.amountusergrid, Me.commissionusergrid, Me.accountbalanceusergrid, Me.equityusergrid, Me.logonusergrid})
        Me.usergrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.usergrid.GridColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.usergrid.Location = New System.Drawing.Point(5, 93)
        Me.usergrid.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.usergrid.MinimumSize = New System.Drawing.Size(0, 219)
        Me.usergrid.Name = "usergrid"
        Me.usergrid.RowHeadersVisible = False
        Me.usergrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.usergrid.Size = New System.Drawing.Size(628, 219)
        Me.usergrid.TabIndex = 44
        Me.usergrid.UseColumnContextMenu = False
        '
        'selectallusergrid
        '
        Me.selectallusergrid.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.selectallusergrid.DataPropertyName = "selectallusergrid"
        Me.selectallusergrid.FillWeight = 1.241243!
        Me.selectallusergrid.HeaderText = ""
        Me.selectallusergrid.MinimumWidth = 8
        Me.selectallusergrid.Name = "selectallusergrid"
        Me.selectallusergrid.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.selectallusergrid.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.selectallusergrid.Width = 19
        '
        'accountusergrid
        '
        Me.accountusergrid.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.accountusergrid.DataPropertyName = "accountusergrid"
        Me.accountusergrid.FillWeight = 104.2376!
        Me.accountusergrid.HeaderText = "Clients"
        Me.accountusergrid.MinimumWidth = 75
        Me.accountusergrid.Name = "accountusergrid"
        Me.accountusergrid.ReadOnly = True
        '
        'amountusergrid
        '
        Me.amountusergrid.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.amountusergrid.DataPropertyName = "amountusergrid"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "0.####"
        Me.amountusergrid.DefaultCellStyle = DataGridViewCellStyle1
        Me.amountusergrid.FillWeight = 100.5906!
        Me.amountusergrid.HeaderText = "Allocation"
        Me.amountusergrid.MinimumWidth = 25
        Me.amountusergrid.Name = "amountusergrid"
        Me.amountusergrid.Width = 78
        '
        'commissionusergrid
        '
        Me.commissionusergrid.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.commissionusergrid.DataPropertyName = "commissionusergrid"
        Me.commissionusergrid.FillWeight = 55.8811!
        Me.commissionusergrid.HeaderText = "Commission"
        Me.commissionusergrid.MinimumWidth = 60
        Me.commissionusergrid.Name = "commissionusergrid"
        Me.commissionusergrid.ReadOnly = True
        Me.commissionusergrid.Width = 87
        '
        'accountbalanceusergrid
        '
        Me.accountbalanceusergrid.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.accountbalanceusergrid.DataPropertyName = "accountbalanceusergrid"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N2"
        Me.accountbalanceusergrid.DefaultCellStyle = DataGridViewCellStyle4
        Me.accountbalanceusergrid.FillWeight = 100.8811!
        Me.accountbalanceusergrid.HeaderText = "Balance"
        Me.accountbalanceusergrid.MinimumWidth = 75
        Me.accountbalanceusergrid.Name = "accountbalanceusergrid"
        Me.accountbalanceusergrid.ReadOnly = True
        Me.accountbalanceusergrid.Width = 75
        '
        'equityusergrid
        '
        Me.equityusergrid.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.equityusergrid.DataPropertyName = "equityusergrid"
        DataGridViewCellStyle5.Format = "N2"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.equityusergrid.DefaultCellStyle = DataGridViewCellStyle5
        Me.equityusergrid.FillWeight = 5.864593!
        Me.equityusergrid.HeaderText = "Equity"
        Me.equityusergrid.MinimumWidth = 55
        Me.equityusergrid.Name = "equityusergrid"
        Me.equityusergrid.Width = 61
        '
        'logonusergrid
        '
        Me.logonusergrid.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.logonusergrid.DataPropertyName = "logonusergrid"
        Me.logonusergrid.FillWeight = 22.0!
        Me.logonusergrid.HeaderText = ">>"
        Me.logonusergrid.Name = "logonusergrid"
        Me.logonusergrid.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.logonusergrid.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.logonusergrid.Width = 44
        '
        'lblOmittedClients
        '
        Me.lblOmittedClients.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOmittedClients.FillInfo.Draw = False
        Me.lblOmittedClients.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOmittedClients.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.GraphicsCore.FontStyleEx.Bold)
        Me.lblOmittedClients.Location = New System.Drawing.Point(638, 63)
        Me.lblOmittedClients.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOmittedClients.MaximumSize = New System.Drawing.Size(0, 25)
        Me.lblOmittedClients.Name = "lblOmittedClients"
        Me.lblOmittedClients.ShadowInfo.Draw = False
        Me.lblOmittedClients.Size = New System.Drawing.Size(424, 25)
        Me.lblOmittedClients.TabIndex = 42
        Me.lblOmittedClients.Text = "Omitted Clients"
        '
        'omittedUsersGrid
        '
        Me.omittedUsersGrid.AllowUserToAddRows = False
        Me.omittedUsersGrid.AllowUserToDeleteRows = False
        Me.omittedUsersGrid.AllowUserToResizeRows = False
        Me.omittedUsersGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.omittedUsersGrid.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.omittedUsersGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.omittedUsersGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.removeomittedUsersGrid, Me.accountomittedUsersGrid})
        Me.omittedUsersGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.omittedUsersGrid.GridColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.omittedUsersGrid.Location = New System.Drawing.Point(641, 93)
        Me.omittedUsersGrid.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.omittedUsersGrid.MinimumSize = New System.Drawing.Size(0, 219)
        Me.omittedUsersGrid.Name = "omittedUsersGrid"
        Me.omittedUsersGrid.ReadOnly = True
        Me.omittedUsersGrid.RowHeadersVisible = False
        Me.omittedUsersGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.omittedUsersGrid.Size = New System.Drawing.Size(418, 219)
        Me.omittedUsersGrid.TabIndex = 41
        Me.omittedUsersGrid.UseColumnContextMenu = False
        '
        'removeomittedUsersGrid
        '
        Me.removeomittedUsersGrid.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.removeomittedUsersGrid.DataPropertyName = "removeomittedUsersGrid"
        Me.removeomittedUsersGrid.FillWeight = 10.0!
        Me.removeomittedUsersGrid.HeaderText = "<<"
        Me.removeomittedUsersGrid.MinimumWidth = 20
        Me.removeomittedUsersGrid.Name = "removeomittedUsersGrid"
        Me.removeomittedUsersGrid.ReadOnly = True
        Me.removeomittedUsersGrid.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.removeomittedUsersGrid.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.removeomittedUsersGrid.Text = "-->"
        Me.removeomittedUsersGrid.Width = 44
        '
        'accountomittedUsersGrid
        '
        Me.accountomittedUsersGrid.DataPropertyName = "accountomittedUsersGrid"
        Me.accountomittedUsersGrid.FillWeight = 90.0!
        Me.accountomittedUsersGrid.HeaderText = "Clients"
        Me.accountomittedUsersGrid.MinimumWidth = 40
        Me.accountomittedUsersGrid.Name = "accountomittedUsersGrid"
        Me.accountomittedUsersGrid.ReadOnly = True
        '
        'MMButtonUndo
        '
        Me.MMButtonUndo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MMButtonUndo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MMButtonUndo.Location = New System.Drawing.Point(75, 0)
        Me.MMButtonUndo.Margin = New System.Windows.Forms.Padding(0)
        Me.MMButtonUndo.MinimumSize = New System.Drawing.Size(75, 0)
        Me.MMButtonUndo.Name = "MMButtonUndo"
        Me.MMButtonUndo.Size = New System.Drawing.Size(75, 23)
        Me.MMButtonUndo.TabIndex = 52
        Me.MMButtonUndo.Text = "Undo"
        Me.MMButtonUndo.UseVisualStyleBackColor = False
        '
        'MMButtonSave
        '
        Me.MMButtonSave.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MMButtonSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MMButtonSave.Location = New System.Drawing.Point(0, 0)
        Me.MMButtonSave.Margin = New System.Windows.Forms.Padding(0)
        Me.MMButtonSave.MinimumSize = New System.Drawing.Size(75, 0)
        Me.MMButtonSave.Name = "MMButtonSave"
        Me.MMButtonSave.Size = New System.Drawing.Size(75, 23)
        Me.MMButtonSave.TabIndex = 51
        Me.MMButtonSave.Text = "Save"
        Me.MMButtonSave.UseVisualStyleBackColor = False
        '
        'TableLayoutPanelCtrl
        '
        Me.TableLayoutPanelCtrl.AutoSize = True
        Me.TableLayoutPanelCtrl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelCtrl.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Inset]
        Me.TableLayoutPanelCtrl.ColumnCount = 2
        Me.TableLayoutPanelCtrl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanelCtrl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanelCtrl.Controls.Add(Me.lblActiveClients, 0, 2)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.lblOmittedClients, 1, 2)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.usergrid, 0, 4)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.txtboxSearch, 0, 5)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.MMLabelTotalAllocation, 0, 6)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.PanelAllocateBy, 0, 1)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.PanelAllocationGroup, 0, 0)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.omittedUsersGrid, 1, 4)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.txtboxOmittedSearch, 1, 5)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.PanelAllocationManagement, 1, 0)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.TableLayoutPanelSaveUndo, 0, 7)
        Me.TableLayoutPanelCtrl.Controls.Add(Me.PanelLotSize, 1, 1)
        Me.TableLayoutPanelCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelCtrl.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelCtrl.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.TableLayoutPanelCtrl.MinimumSize = New System.Drawing.Size(850, 250)
        Me.TableLayoutPanelCtrl.Name = "TableLayoutPanelCtrl"
        Me.TableLayoutPanelCtrl.RowCount = 8
        Me.TableLayoutPanelCtrl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelCtrl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelCtrl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelCtrl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelCtrl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelCtrl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelCtrl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelCtrl.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelCtrl.Size = New System.Drawing.Size(1064, 388)
        Me.TableLayoutPanelCtrl.TabIndex = 54
        '
        'PanelAllocateBy
        '
        Me.PanelAllocateBy.AutoSize = True
        Me.PanelAllocateBy.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelAllocateBy.Controls.Add(Me.rdbManual)
        Me.PanelAllocateBy.Controls.Add(Me.lblAllocateBy)
        Me.PanelAllocateBy.Controls.Add(Me.rdbEquity)
        Me.PanelAllocateBy.Controls.Add(Me.rdbBalance)
        Me.PanelAllocateBy.Controls.Add(Me.PanelManualAllocate)
        Me.PanelAllocateBy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelAllocateBy.Location = New System.Drawing.Point(2, 34)
        Me.PanelAllocateBy.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.PanelAllocateBy.Name = "PanelAllocateBy"
        Me.PanelAllocateBy.Size = New System.Drawing.Size(634, 26)
        Me.PanelAllocateBy.TabIndex = 53
        '
        'rdbManual
        '
        Me.rdbManual.AutoSize = True
        Me.rdbManual.ButtonProperties.BorderOffset = 2
        Me.rdbManual.Location = New System.Drawing.Point(237, 5)
        Me.rdbManual.Name = "rdbManual"
        Me.rdbManual.Size = New System.Drawing.Size(60, 17)
        Me.rdbManual.TabIndex = 45
        Me.rdbManual.Text = "Manual"
        '
        'lblAllocateBy
        '
        Me.lblAllocateBy.AutoSize = True
        Me.lblAllocateBy.Location = New System.Drawing.Point(4, 6)
        Me.lblAllocateBy.Name = "lblAllocateBy"
        Me.lblAllocateBy.Size = New System.Drawing.Size(63, 13)
        Me.lblAllocateBy.TabIndex = 42
        Me.lblAllocateBy.Text = "Allocate By:"
        '
        'rdbEquity
        '
        Me.rdbEquity.AutoSize = True
        Me.rdbEquity.ButtonProperties.BorderOffset = 2
        Me.rdbEquity.Location = New System.Drawing.Point(166, 5)
        Me.rdbEquity.Name = "rdbEquity"
        Me.rdbEquity.Size = New System.Drawing.Size(54, 17)
        Me.rdbEquity.TabIndex = 39
        Me.rdbEquity.Text = "Equity"
        '
        'rdbBalance
        '
        Me.rdbBalance.AutoSize = True
        Me.rdbBalance.ButtonProperties.BorderOffset = 2
        Me.rdbBalance.Location = New System.Drawing.Point(87, 5)
        Me.rdbBalance.Margin = New System.Windows.Forms.Padding(0)
        Me.rdbBalance.Name = "rdbBalance"
        Me.rdbBalance.Size = New System.Drawing.Size(64, 17)
        Me.rdbBalance.TabIndex = 38
        Me.rdbBalance.Text = "Balance"
        '
        'PanelManualAllocate
        '
        Me.PanelManualAllocate.AutoSize = True
        Me.PanelManualAllocate.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelManualAllocate.Controls.Add(Me.nudManualAllocationEntry)
        Me.PanelManualAllocate.Controls.Add(Me.MMButtonApply)
        Me.PanelManualAllocate.Location = New System.Drawing.Point(299, -1)
        Me.PanelManualAllocate.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelManualAllocate.Name = "PanelManualAllocate"
        Me.PanelManualAllocate.Size = New System.Drawing.Size(128, 26)
        Me.PanelManualAllocate.TabIndex = 55
        '
        'nudManualAllocationEntry
        '
        Me.nudManualAllocationEntry.DecimalPlaces = 2
        Me.nudManualAllocationEntry.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nudManualAllocationEntry.Location = New System.Drawing.Point(8, 3)
        Me.nudManualAllocationEntry.Name = "nudManualAllocationEntry"
        Me.nudManualAllocationEntry.Size = New System.Drawing.Size(57, 20)
        Me.nudManualAllocationEntry.TabIndex = 43
        '
        'PanelAllocationGroup
        '
        Me.PanelAllocationGroup.AutoSize = True
        Me.PanelAllocationGroup.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelAllocationGroup.Controls.Add(Me.lblAllocationGroup)
        Me.PanelAllocationGroup.Controls.Add(Me.ComboBoxGroups)
        Me.PanelAllocationGroup.Location = New System.Drawing.Point(2, 2)
        Me.PanelAllocationGroup.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelAllocationGroup.Name = "PanelAllocationGroup"
        Me.PanelAllocationGroup.Size = New System.Drawing.Size(224, 27)
        Me.PanelAllocationGroup.TabIndex = 54
        '
        'lblAllocationGroup
        '
        Me.lblAllocationGroup.AutoSize = True
        Me.lblAllocationGroup.Location = New System.Drawing.Point(4, 6)
        Me.lblAllocationGroup.Name = "lblAllocationGroup"
        Me.lblAllocationGroup.Size = New System.Drawing.Size(88, 13)
        Me.lblAllocationGroup.TabIndex = 40
        Me.lblAllocationGroup.Text = "Allocation Group:"
        '
        'ComboBoxGroups
        '
        Me.ComboBoxGroups.Location = New System.Drawing.Point(94, 2)
        Me.ComboBoxGroups.Name = "ComboBoxGroups"
        Me.ComboBoxGroups.Size = New System.Drawing.Size(127, 22)
        Me.ComboBoxGroups.TabIndex = 44
        Me.ComboBoxGroups.Text = "NComboBox1"
        '
        'PanelAllocationManagement
        '
        Me.PanelAllocationManagement.AutoSize = True
        Me.PanelAllocationManagement.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelAllocationManagement.Controls.Add(Me.lblAllocationManagement)
        Me.PanelAllocationManagement.Controls.Add(Me.rdbPAMM)
        Me.PanelAllocationManagement.Controls.Add(Me.rdbLAMM)
        Me.PanelAllocationManagement.Location = New System.Drawing.Point(641, 5)
        Me.PanelAllocationManagement.Name = "PanelAllocationManagement"
        Me.PanelAllocationManagement.Size = New System.Drawing.Size(229, 23)
        Me.PanelAllocationManagement.TabIndex = 56
        '
        'lblAllocationManagement
        '
        Me.lblAllocationManagement.AutoSize = True
        Me.lblAllocationManagement.Location = New System.Drawing.Point(3, 4)
        Me.lblAllocationManagement.Name = "lblAllocationManagement"
        Me.lblAllocationManagement.Size = New System.Drawing.Size(121, 13)
        Me.lblAllocationManagement.TabIndex = 43
        Me.lblAllocationManagement.Text = "Allocation Management:"
        '
        'rdbPAMM
        '
        Me.rdbPAMM.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbPAMM.AutoSize = True
        Me.rdbPAMM.ButtonProperties.BorderOffset = 2
        Me.rdbPAMM.Location = New System.Drawing.Point(180, 0)
        Me.rdbPAMM.Margin = New System.Windows.Forms.Padding(0)
        Me.rdbPAMM.Name = "rdbPAMM"
        Me.rdbPAMM.Size = New System.Drawing.Size(49, 23)
        Me.rdbPAMM.TabIndex = 41
        Me.rdbPAMM.Text = "PAMM"
        Me.rdbPAMM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rdbLAMM
        '
        Me.rdbLAMM.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdbLAMM.AutoSize = True
        Me.rdbLAMM.ButtonProperties.BorderOffset = 2
        Me.rdbLAMM.Location = New System.Drawing.Point(130, 0)
        Me.rdbLAMM.Margin = New System.Windows.Forms.Padding(0)
        Me.rdbLAMM.Name = "rdbLAMM"
        Me.rdbLAMM.Size = New System.Drawing.Size(48, 23)
        Me.rdbLAMM.TabIndex = 40
        Me.rdbLAMM.Text = "LAMM"
        Me.rdbLAMM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanelSaveUndo
        '
        Me.TableLayoutPanelSaveUndo.AutoSize = True
        Me.TableLayoutPanelSaveUndo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelSaveUndo.ColumnCount = 2
        Me.TableLayoutPanelSaveUndo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelSaveUndo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelSaveUndo.Controls.Add(Me.MMButtonSave, 0, 0)
        Me.TableLayoutPanelSaveUndo.Controls.Add(Me.MMButtonUndo, 1, 0)
        Me.TableLayoutPanelSaveUndo.Location = New System.Drawing.Point(5, 362)
        Me.TableLayoutPanelSaveUndo.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.TableLayoutPanelSaveUndo.Name = "TableLayoutPanelSaveUndo"
        Me.TableLayoutPanelSaveUndo.RowCount = 1
        Me.TableLayoutPanelSaveUndo.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelSaveUndo.Size = New System.Drawing.Size(150, 23)
        Me.TableLayoutPanelSaveUndo.TabIndex = 57
        '
        'PanelLotSize
        '
        Me.PanelLotSize.Controls.Add(Me.lblSilver)
        Me.PanelLotSize.Controls.Add(Me.lblGold)
        Me.PanelLotSize.Controls.Add(Me.nudLotSizeAU)
        Me.PanelLotSize.Controls.Add(Me.nudLotSizeAG)
        Me.PanelLotSize.Controls.Add(Me.Label1)
        Me.PanelLotSize.Controls.Add(Me.nudLotSize)
        Me.PanelLotSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelLotSize.Location = New System.Drawing.Point(638, 34)
        Me.PanelLotSize.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.PanelLotSize.Name = "PanelLotSize"
        Me.PanelLotSize.Size = New System.Drawing.Size(424, 26)
        Me.PanelLotSize.TabIndex = 59
        '
        'lblSilver
        '
        Me.lblSilver.AutoSize = True
        Me.lblSilver.Location = New System.Drawing.Point(139, 6)
        Me.lblSilver.Name = "lblSilver"
        Me.lblSilver.Size = New System.Drawing.Size(53, 13)
        Me.lblSilver.TabIndex = 63
        Me.lblSilver.Text = "Silver (oz)"
        '
        'lblGold
        '
        Me.lblGold.AutoSize = True
        Me.lblGold.Location = New System.Drawing.Point(283, 6)
        Me.lblGold.Name = "lblGold"
        Me.lblGold.Size = New System.Drawing.Size(49, 13)
        Me.lblGold.TabIndex = 62
        Me.lblGold.Text = "Gold (oz)"
        '
        'nudLotSizeAU
        '
        Me.nudLotSizeAU.Increment = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nudLotSizeAU.Location = New System.Drawing.Point(335, 3)
        Me.nudLotSizeAU.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.nudLotSizeAU.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLotSizeAU.Name = "nudLotSizeAU"
        Me.nudLotSizeAU.Size = New System.Drawing.Size(79, 20)
        Me.nudLotSizeAU.TabIndex = 61
        Me.nudLotSizeAU.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudLotSizeAG
        '
        Me.nudLotSizeAG.Increment = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nudLotSizeAG.Location = New System.Drawing.Point(196, 3)
        Me.nudLotSizeAG.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.nudLotSizeAG.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLotSizeAG.Name = "nudLotSizeAG"
        Me.nudLotSizeAG.Size = New System.Drawing.Size(79, 20)
        Me.nudLotSizeAG.TabIndex = 60
        Me.nudLotSizeAG.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 59
        Me.Label1.Text = "LotSize"
        '
        'nudLotSize
        '
        Me.nudLotSize.Increment = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nudLotSize.Location = New System.Drawing.Point(50, 3)
        Me.nudLotSize.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.nudLotSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLotSize.Name = "nudLotSize"
        Me.nudLotSize.Size = New System.Drawing.Size(79, 20)
        Me.nudLotSize.TabIndex = 58
        Me.nudLotSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'DataGridViewDisableButtonColumn1
        '
        Me.DataGridViewDisableButtonColumn1.DataPropertyName = "removeomittedUsersGrid"
        Me.DataGridViewDisableButtonColumn1.FillWeight = 10.0!
        Me.DataGridViewDisableButtonColumn1.HeaderText = "<<"
        Me.DataGridViewDisableButtonColumn1.Name = "DataGridViewDisableButtonColumn1"
        Me.DataGridViewDisableButtonColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewDisableButtonColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewDisableButtonColumn1.Text = "-->"
        Me.DataGridViewDisableButtonColumn1.Width = 40
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "accountomittedUsersGrid"
        Me.DataGridViewTextBoxColumn1.FillWeight = 90.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "Clients"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 216
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.DataPropertyName = "selectallusergrid"
        Me.DataGridViewCheckBoxColumn1.FillWeight = 18.30198!
        Me.DataGridViewCheckBoxColumn1.HeaderText = ""
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckBoxColumn1.Width = 22
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "accountusergrid"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn2.FillWeight = 104.2376!
        Me.DataGridViewTextBoxColumn2.HeaderText = "Clients"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "amountusergrid"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewTextBoxColumn3.FillWeight = 104.2376!
        Me.DataGridViewTextBoxColumn3.HeaderText = "Allocation"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 125
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "commissionusergrid"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N2"
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridViewTextBoxColumn4.FillWeight = 104.2376!
        Me.DataGridViewTextBoxColumn4.HeaderText = "Commission"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 126
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "accountbalanceusergrid"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "N2"
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn5.FillWeight = 104.2376!
        Me.DataGridViewTextBoxColumn5.HeaderText = "Account Balance"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 125
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "lotsusergrid"
        Me.DataGridViewTextBoxColumn6.FillWeight = 30.0!
        Me.DataGridViewTextBoxColumn6.HeaderText = "Lots"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Width = 69
        '
        'DataGridViewDisableButtonColumn2
        '
        Me.DataGridViewDisableButtonColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.DataGridViewDisableButtonColumn2.DataPropertyName = "logonusergrid"
        Me.DataGridViewDisableButtonColumn2.FillWeight = 22.0!
        Me.DataGridViewDisableButtonColumn2.HeaderText = ">>"
        Me.DataGridViewDisableButtonColumn2.Name = "DataGridViewDisableButtonColumn2"
        Me.DataGridViewDisableButtonColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewDisableButtonColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'DataGridViewButtonColumn1
        '
        Me.DataGridViewButtonColumn1.DataPropertyName = "removeomittedUsersGrid"
        Me.DataGridViewButtonColumn1.FillWeight = 10.0!
        Me.DataGridViewButtonColumn1.HeaderText = "<<"
        Me.DataGridViewButtonColumn1.Name = "DataGridViewButtonColumn1"
        Me.DataGridViewButtonColumn1.ReadOnly = True
        Me.DataGridViewButtonColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewButtonColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewButtonColumn1.Text = "-->"
        Me.DataGridViewButtonColumn1.Width = 24
        '
        'DataGridViewButtonColumn2
        '
        Me.DataGridViewButtonColumn2.DataPropertyName = "logonusergrid"
        Me.DataGridViewButtonColumn2.FillWeight = 22.0!
        Me.DataGridViewButtonColumn2.HeaderText = ">>"
        Me.DataGridViewButtonColumn2.Name = "DataGridViewButtonColumn2"
        Me.DataGridViewButtonColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewButtonColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewButtonColumn2.Text = "-->"
        Me.DataGridViewButtonColumn2.Width = 27
        '
        'ClientAllocationCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanelCtrl)
        Me.Name = "ClientAllocationCtrl"
        Me.Size = New System.Drawing.Size(1064, 388)
        CType(Me.MMLabelTotalAllocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblActiveClients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.usergrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOmittedClients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.omittedUsersGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanelCtrl.ResumeLayout(False)
        Me.TableLayoutPanelCtrl.PerformLayout()
        Me.PanelAllocateBy.ResumeLayout(False)
        Me.PanelAllocateBy.PerformLayout()
        Me.PanelManualAllocate.ResumeLayout(False)
        CType(Me.nudManualAllocationEntry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelAllocationGroup.ResumeLayout(False)
        Me.PanelAllocationGroup.PerformLayout()
        Me.PanelAllocationManagement.ResumeLayout(False)
        Me.PanelAllocationManagement.PerformLayout()
        Me.TableLayoutPanelSaveUndo.ResumeLayout(False)
        Me.PanelLotSize.ResumeLayout(False)
        Me.PanelLotSize.PerformLayout()
        CType(Me.nudLotSizeAU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLotSizeAG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLotSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents MMButtonApply As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents txtboxSearch As Nevron.UI.WinForm.Controls.NRichTextBox
    Friend WithEvents txtboxOmittedSearch As Nevron.UI.WinForm.Controls.NRichTextBox
    Private WithEvents MMLabelTotalAllocation As Nevron.UI.WinForm.Controls.NRichTextLabel
    Private WithEvents lblActiveClients As Nevron.UI.WinForm.Controls.NRichTextLabel
    Private WithEvents usergrid As Nevron.UI.WinForm.Controls.NDataGridView
    Private WithEvents lblOmittedClients As Nevron.UI.WinForm.Controls.NRichTextLabel
    Private WithEvents omittedUsersGrid As Nevron.UI.WinForm.Controls.NDataGridView
    Friend WithEvents DataGridViewButtonColumn1 As DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn2 As DataGridViewButtonColumn
    Private WithEvents MMButtonUndo As Nevron.UI.WinForm.Controls.NButton
    Private WithEvents MMButtonSave As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents TableLayoutPanelCtrl As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelAllocateBy As System.Windows.Forms.Panel
    Friend WithEvents rdbEquity As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdbBalance As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents lblAllocateBy As System.Windows.Forms.Label
    Friend WithEvents lblAllocationGroup As System.Windows.Forms.Label
    Friend WithEvents nudManualAllocationEntry As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents ComboBoxGroups As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents rdbManual As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents DataGridViewDisableButtonColumn1 As Utilities.DataGridViewDisableButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewDisableButtonColumn2 As Utilities.DataGridViewDisableButtonColumn
    Friend WithEvents PanelAllocationGroup As System.Windows.Forms.Panel
    Friend WithEvents PanelManualAllocate As System.Windows.Forms.Panel
    Friend WithEvents PanelAllocationManagement As System.Windows.Forms.Panel
    Friend WithEvents rdbPAMM As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdbLAMM As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents lblAllocationManagement As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelSaveUndo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nudLotSize As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents PanelLotSize As System.Windows.Forms.Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents lblSilver As Label
    Friend WithEvents lblGold As Label
    Friend WithEvents nudLotSizeAU As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents nudLotSizeAG As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents selectallusergrid As DataGridViewCheckBoxColumn
    Friend WithEvents accountusergrid As DataGridViewTextBoxColumn
    Friend WithEvents amountusergrid As DataGridViewTextBoxColumn
    Friend WithEvents commissionusergrid As DataGridViewTextBoxColumn
    Friend WithEvents accountbalanceusergrid As DataGridViewTextBoxColumn
    Friend WithEvents equityusergrid As DataGridViewTextBoxColumn
    Friend WithEvents logonusergrid As Utilities.DataGridViewDisableButtonColumn
    Friend WithEvents removeomittedUsersGrid As Utilities.DataGridViewDisableButtonColumn
    Friend WithEvents accountomittedUsersGrid As DataGridViewTextBoxColumn
End Class
