Imports System.ComponentModel
Imports Views
Imports Utilities
Imports Processing

''' <summary>
''' Screen control that binds two grids to data views supplied by ClientCtrlPresenter and reports
''' user actions through the MoneyManagerAllocatorView events, while the presenter pushes state back
''' through the view's properties. Column names throughout are a prefix joined to the grid's Name,
''' so "selectall" &amp; "usergrid" gives "selectallusergrid", the name the designer gives that
''' column.
''' </summary>
Public Class ClientAllocationCtrl
    Inherits UserControl
    Implements MoneyManagerAllocatorView

    Private ReadOnly _presenter As ClientCtrlPresenter
    ''' <summary>
    ''' Prefix for the omitted grid's add-back button column; joined with omittedUsersGrid.Name it
    ''' gives "removeomittedUsersGrid".
    ''' </summary>
    Private Const REMOVE As String = "remove"

    ''' <summary>
    ''' Column chooser menus for the two grids; the display-mode methods replace or narrow them so
    ''' button columns stay out of the menu.
    ''' </summary>
    Private usersGridContextMenu As ColumnManagerContextMenu
    Private omittedUsersGridContextMenu As ColumnManagerContextMenu

    ''' <summary>
    ''' Construction order matters: Init needs the presenter, and the radio buttons are set here
    ''' before AddHandlers runs in Load, so AllocationType_CheckedChanged does not fire for them
    ''' yet. That is why the Balance case calls SetUpAllocator itself. In the designer no presenter
    ''' is created and nothing below runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        If Not Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode() Then
            _presenter = New ClientCtrlPresenter
            Init()

            'removing Balance if the feature is disabled
            rdbBalance.Visible = WhiteLabelBoolean(ThemeItem.MM_ALLOCATE_BY_BALANCE_VISIBLE, WhitelabelSection.Modules, True) AndAlso IsPAMMEnabled()
            rdbBalance.Text = My.Resources.balance
            If WhiteLabelString(WhiteLabelItem.FalbackPAMMAllocModel, WhitelabelSection.Modules) = MoneyManager.AllocationType.Balance.ToString AndAlso rdbBalance.Visible Then
                rdbBalance.Checked = True
                SetUpAllocator(MoneyManager.AllocationType.Balance)
            End If

            rdbEquity.Text = My.Resources.allocationproportionalequity
            rdbEquity.Visible = IsPAMMEnabled()
            ' Unlike Balance, Equity is checked from the fallback model even when IsPAMMEnabled
            ' has hidden it.
            If WhiteLabelString(WhiteLabelItem.FalbackPAMMAllocModel, WhitelabelSection.Modules) = MoneyManager.AllocationType.Equity.ToString Then
                rdbEquity.Checked = True
            End If
            If WhiteLabelString(WhiteLabelItem.FalbackPAMMAllocModel, WhitelabelSection.Modules) = MoneyManager.AllocationType.Manual.ToString Then
                rdbManual.Checked = True
                ' The Manual caption is replaced only when Manual is the fallback model; otherwise
                ' the designer text stays.
                rdbManual.Text = My.Resources.manually
            End If
        End If
    End Sub

    Private Sub Init()
        ' The view is handed to the presenter before the grid setup calls below, so the presenter
        ' already has its view when it builds the tables.
        _presenter.View = Me
        Utilities.Utils.AddAllocationGroups(ComboBoxGroups)
        MMButtonApply.Text = My.Resources.apply
        MMButtonUndo.Text = My.Resources.undo
        MMLabelTotalAllocation.Item.Image = My.Resources._Error

        SetupSelectedUsersGrid()
        SetupOmittedUsersGrid()
    End Sub

    ''' <summary>
    ''' Reads the selected group as a string, or Nothing when no item is selected.
    ''' </summary>
    Public Property AllocationGroup As String
        Get
            Return CStr(ComboBoxGroups.SelectedItem)
        End Get
        Set(ByVal value As String)
            ' FindString returns -1 when no item matches, which clears the selection. GroupChanged
            ' is raised here only for a match, and once handlers are attached in Load the
            ' SelectedIndexChanged handler may raise it as well.
            ComboBoxGroups.SelectedIndex = Math.Max(ComboBoxGroups.FindString(value), -1)
            If ComboBoxGroups.SelectedIndex > -1 Then
                RaiseEvent GroupChanged(Me, New GroupChangedEventArgs(CStr(ComboBoxGroups.SelectedItem)))
            End If
        End Set
    End Property

    ''' <summary>
    ''' True also switches the layout's two columns from the designer's 60/40 split to 50/50; False
    ''' only updates the presenter and leaves the columns as they are.
    ''' </summary>
    Public WriteOnly Property LimitedDisplay As Boolean
        Set(ByVal value As Boolean)
            _presenter.LimitedDisplay = value
            If value Then
                TableLayoutPanelCtrl.ColumnStyles.Clear()
                TableLayoutPanelCtrl.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
                TableLayoutPanelCtrl.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
            End If
        End Set
    End Property

#Region "Group 2: Selected Users Grid"
    ''' <summary>
    ''' The presenter builds the DataView, named after the grid so its columns match the designer's
    ''' DataPropertyNames. The select-all column then gets a checkbox header cell, whose checked
    ''' flag UserGridCell_Click reads.
    ''' </summary>
    Private Sub SetupSelectedUsersGrid()
        Dim usersTable As DataView = _presenter.SetupSelectedUsersGrid(usergrid.Name)
        ClsDisplayGridManager.HideFromContextMenu(usergrid)
        usergrid.DataSource = usersTable
        AddHandler usergrid.CellEnter, AddressOf UserGridCell_Enter
        AddHandler usergrid.CellClick, AddressOf UserGridCell_Click

        Dim selectall As New DataGridViewCheckBoxHeaderCell
        usergrid.Columns("selectall" & usergrid.Name).HeaderCell = selectall
        usergrid.Columns("selectall" & usergrid.Name).HeaderText = String.Empty

        usersGridContextMenu = New ColumnManagerContextMenu(usergrid)
    End Sub

    Private Sub SetupOmittedUsersGrid()
        Dim omittedUsersTable As DataView = _presenter.SetupOmittedUsersTable(omittedUsersGrid.Name)
        ClsDisplayGridManager.HideFromContextMenu(omittedUsersGrid)

        ' The click handler is attached before binding; clicks on the "<<" column add one account,
        ' or all of them when the header is clicked.
        AddHandler omittedUsersGrid.CellClick, AddressOf OmittedUserGrid_Click

        omittedUsersGrid.DataSource = omittedUsersTable

        omittedUsersGridContextMenu = New ColumnManagerContextMenu(omittedUsersGrid)
    End Sub

    Private Sub OmittedUserGrid_Click(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.ColumnIndex = omittedUsersGrid.Columns(REMOVE & omittedUsersGrid.Name).Index Then
            If e.RowIndex <> -1 Then
                ' Row clicks add a single account by the name in its account cell.
                RaiseEvent AddAccount(sender, New AddRemoveUserEventArgs(omittedUsersGrid.Rows(e.RowIndex).Cells(_ACCOUNT & omittedUsersGrid.Name).Value.ToString))
            Else
                HandleAddAll(sender)
            End If
        End If
    End Sub

    ''' <summary>
    ''' All names are copied into an array before any event is raised, so handlers that change the
    ''' omitted rows do not alter the collection being walked. With zero rows the array bound is -1,
    ''' which gives an empty array and raises no events.
    ''' </summary>
    Private Sub HandleAddAll(sender As Object)
        Dim accounts(omittedUsersGrid.RowCount - 1) As String
        Dim account As String
        For Each row As DataGridViewRow In omittedUsersGrid.Rows
            account = row.Cells(_ACCOUNT & omittedUsersGrid.Name).Value.ToString
            accounts(row.Index) = account
        Next
        For Each acct As String In accounts
            RaiseEvent AddAccount(sender, New AddRemoveUserEventArgs(acct))
        Next
    End Sub


    ''' <summary>
    ''' Entering any text-box cell begins editing at once without selecting its text; other column
    ''' types such as checkbox and button cells are left alone.
    ''' </summary>
    Private Sub UserGridCell_Enter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If TypeOf usergrid.Columns(e.ColumnIndex) Is DataGridViewTextBoxColumn AndAlso
            (usergrid.CurrentCell IsNot Nothing) Then
            usergrid.BeginEdit(False)
        End If
    End Sub

    ''' <summary>
    ''' The order of the branches matters: IsSelectUserCell also matches the header row, so the
    ''' header test must come first. The allocation column is found by header text, which must equal
    ''' My.Resources.allocation or the branch never matches.
    ''' </summary>
    Private Sub UserGridCell_Click(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Dim allocation As Integer = GetColumnIndexByHeaderText(usergrid, My.Resources.allocation)
        If IsSelectAllCell(e) Then
            HandleSelectAll(sender, Not CType(usergrid.Columns(e.ColumnIndex).HeaderCell, DataGridViewCheckBoxHeaderCell).checked)
        ElseIf IsSelectUserCell(e) Then
            Dim user As String = usergrid.Rows(e.RowIndex).Cells(_ACCOUNT & usergrid.Name).Value.ToString()
            ' At click time the checkbox cell still holds its old value, so the event carries the
            ' negation, the state the user is asking for.
            RaiseEvent SelectUser(sender, New SelectUserEventArgs(user, CBool(Not usergrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)))
        ElseIf e.ColumnIndex = allocation AndAlso e.RowIndex <> -1 Then
            HandleChangeAllocation(sender)
        ElseIf e.ColumnIndex = usergrid.Columns("logon" & usergrid.Name).Index Then
            If e.RowIndex = -1 Then
                ' A click on the ">>" header removes every account, a click on a row removes just
                ' that account.
                HandleRemoveAll(sender)
            Else
                RaiseEvent RemoveAccount(sender, New AddRemoveUserEventArgs(usergrid.Rows(e.RowIndex).Cells(_ACCOUNT & usergrid.Name).Value.ToString))
            End If
        End If
    End Sub

    Private Function IsSelectAllCell(ByVal e As DataGridViewCellEventArgs) As Boolean
        ' True only for the header cell of the select-all column (row -1).
        Return e.RowIndex = -1 And e.ColumnIndex = usergrid.Columns("selectall" & usergrid.Name).Index
    End Function

    Private Function IsSelectUserCell(ByVal e As DataGridViewCellEventArgs) As Boolean
        Return e.ColumnIndex = usergrid.Columns("selectall" & usergrid.Name).Index
    End Function

    ''' <summary>
    ''' Same snapshot-then-raise pattern as HandleAddAll, applied to the active grid and
    ''' RemoveAccount.
    ''' </summary>
    Private Sub HandleRemoveAll(ByVal sender As Object)
        Dim accounts(usergrid.RowCount - 1) As String
        Dim account As String
        For Each row As DataGridViewRow In usergrid.Rows
            account = row.Cells(_ACCOUNT & usergrid.Name).Value.ToString
            accounts(row.Index) = account
        Next
        For Each acct As String In accounts
            RaiseEvent RemoveAccount(sender, New AddRemoveUserEventArgs(acct))
        Next
    End Sub

    ''' <summary>
    ''' Account names are read from the bound DataRow rather than the cell, so every row's
    ''' DataBoundItem must be a DataRowView, which holds while the grid is bound to a DataView. The
    ''' checkbox cells are not changed here; SelectUser events are raised for every row.
    ''' </summary>
    Private Sub HandleSelectAll(ByVal sender As Object, ByVal isSelected As Boolean)
        Dim row As DataRow
        Dim account As String
        For Each gridRow As DataGridViewRow In usergrid.Rows
            row = DirectCast(gridRow.DataBoundItem, DataRowView).Row
            account = CStr(row(_ACCOUNT & usergrid.Name))
            RaiseEvent SelectUser(sender, New SelectUserEventArgs(account, isSelected))
        Next
    End Sub

    ''' <summary>
    ''' Steps in order: refuse if the group is not editable, require Manual mode, ask for a value,
    ''' treat -1 as cancel, light the Save button only if the value differs, then write the cell and
    ''' raise AllocationChanged with the value read back from it.
    ''' </summary>
    Private Sub HandleChangeAllocation(ByVal sender As Object)
        If Not Editable() Then Return

        Dim oldAmount As Double
        Dim newAmount As Decimal
        Dim allocation As Integer = GetColumnIndexByHeaderText(usergrid, My.Resources.allocation)
        ' The account column is located by the literal header text "Clients", the designer's
        ' caption.
        Dim clients As Integer = GetColumnIndexByHeaderText(usergrid, "Clients")
        If Not rdbManual.Checked Then
            MsgboxWait("Please change your allocation mode to 'Manual' to change allocations", MsgBoxStyle.OkOnly, "Alert", "", 0, False)
            Return
        End If

        newAmount = PopupDialogForNewAllocationAmount(CStr(usergrid.CurrentRow.Cells(clients).Value), CDec(usergrid.CurrentRow.Cells(allocation).Value))
        ' -1 is the cancel sentinel returned by PopupDialogForNewAllocationAmount, so -1 itself
        ' can never be applied as an allocation.
        If newAmount = -1 Then Return
        oldAmount = CDbl(usergrid.CurrentRow.Cells(allocation).Value)
        ' The old value goes through Double and back to Decimal before comparing; for example an
        ' old 0.25 and a new 0.25 compare equal and the Save button keeps its look.
        If Not CDec(oldAmount) = newAmount Then
            NeedsSaving()
        End If
        usergrid.CurrentRow.Cells(allocation).Value = newAmount
        RaiseEvent AllocationChanged(sender, New AllocationChangedEventArgs(CStr(usergrid.CurrentRow.Cells(_ACCOUNT & usergrid.Name).Value), CDec(usergrid.CurrentRow.Cells(allocation).Value)))
    End Sub

    Private Function PopupDialogForNewAllocationAmount(ByVal userName As String, ByVal oldAmount As Decimal) As Decimal
        ' The dialog is told PAMM or LAMM from the radio state and opens 100 pixels left of the
        ' mouse pointer.
        Using dialog As New Processing.frmMMDialog(CInt(IIf(rdbPAMM.Checked, MoneyManager.AllocationMode.PAMM, MoneyManager.AllocationMode.LAMM)), userName) With {.Loc = New Point(MousePosition.X - 100, MousePosition.Y)}
            ' A negative old amount is shown as 0, so -0.5 opens the dialog at 0.
            dialog.Allocation = CDec(Math.Max(oldAmount, 0))
            If dialog.ShowDialog() <> DialogResult.OK Then
                Return -1
            End If
            Return dialog.Allocation
        End Using
    End Function

    ''' <summary>
    ''' Gives Save a custom fill from the white-label theme colour to show unsaved changes;
    ''' DoesntNeedSaving reverts it.
    ''' </summary>
    Public Sub NeedsSaving() Implements MoneyManagerAllocatorView.NeedsSaving
        MMButtonSave.PaletteInheritance = Nevron.UI.WinForm.Controls.PaletteInheritance.None
        MMButtonSave.Palette.BaseScheme = Nevron.UI.WinForm.Controls.ColorScheme.Custom
        SetNevronFillInfo(MMButtonSave, WhiteLabelBackGroundColor(ThemeItem.ManagementButtonBackgroundOn, WhitelabelSection.MoneyManagement))
    End Sub

    ''' <summary>
    ''' Reverts Save to inherited styling by copying the Undo button's palette, so both buttons look
    ''' alike again.
    ''' </summary>
    Public Sub DoesntNeedSaving() Implements MoneyManagerAllocatorView.DoesntNeedSaving
        MMButtonSave.PaletteInheritance = Nevron.UI.WinForm.Controls.PaletteInheritance.All
        MMButtonSave.Palette.BaseScheme = MMButtonUndo.Palette.BaseScheme
        MMButtonSave.ApplyPalette(MMButtonUndo.Palette)
    End Sub

    ''' <summary>
    ''' A fresh context menu is built before excluding the button columns from it. The lot size
    ''' panel still follows the LAMM radio, and the grid is made read-only.
    ''' </summary>
    Public Sub SetLimitedDisplay() Implements MoneyManagerAllocatorView.SetLimitedDisplay
        PanelAllocationManagement.Enabled = False
        PanelAllocateBy.Enabled = True
        EnableDisableLotSizes()
        ComboBoxGroups.Enabled = False
        usergrid.ScrollBars = ScrollBars.Both
        usergrid.Columns("logonusergrid").Visible = True
        usergrid.Columns("selectallusergrid").Visible = True
        usersGridContextMenu = New ColumnManagerContextMenu(usergrid)
        usersGridContextMenu.ExcludeColumns(New String() {"logonusergrid", "selectallusergrid"})
        usergrid.ReadOnly = True
        MMButtonUndo.Enabled = False

        omittedUsersGrid.Columns("removeomittedUsersGrid").Visible = True

        omittedUsersGridContextMenu = New ColumnManagerContextMenu(omittedUsersGrid)
    End Sub

    ''' <summary>
    ''' Disables every input and hides the add/remove and select columns. It narrows the menus made
    ''' during setup, so those must exist before this is called.
    ''' </summary>
    Public Sub SetViewOnlyDisplay() Implements MoneyManagerAllocatorView.SetViewOnlyDisplay
        PanelAllocationManagement.Enabled = False
        PanelAllocateBy.Enabled = False
        PanelLotSize.Enabled = False
        ComboBoxGroups.Enabled = False
        usergrid.ScrollBars = ScrollBars.Both
        usergrid.Columns("logonusergrid").Visible = False
        usergrid.Columns("selectallusergrid").Visible = False
        usersGridContextMenu.ExcludeColumns(New String() {"logonusergrid", "selectallusergrid"})
        usergrid.ReadOnly = True
        MMButtonUndo.Enabled = False
        MMButtonSave.Enabled = False

        omittedUsersGrid.Columns("removeomittedUsersGrid").Visible = False
        omittedUsersGridContextMenu.ExcludeColumns(New String() {"removeomittedUsersGrid"})
    End Sub

    ''' <summary>
    ''' Re-enables the inputs and button columns but does not rebuild the context menus, so
    ''' exclusions made by the other display methods remain.
    ''' </summary>
    Public Sub SetFullDisplay() Implements MoneyManagerAllocatorView.SetFullDisplay
        PanelAllocationManagement.Enabled = True
        PanelAllocateBy.Enabled = True
        EnableDisableLotSizes()
        ComboBoxGroups.Enabled = True
        usergrid.Columns("commissionusergrid").Visible = True
        usergrid.Columns("logonusergrid").Visible = True
        usergrid.Columns("selectallusergrid").Visible = True
        usergrid.ReadOnly = True
        MMButtonUndo.Enabled = True
        MMButtonSave.Enabled = True

        omittedUsersGrid.Columns("removeomittedUsersGrid").Visible = True
    End Sub

    ''' <summary>
    ''' Error text replaces the total-allocation line until TotalAllocation is set again.
    ''' </summary>
    Public Sub SetError(ByVal errorText As String) Implements MoneyManagerAllocatorView.SetError
        MMLabelTotalAllocation.Item.Text = errorText
        MMLabelTotalAllocation.Item.Image = My.Resources._Error
        MMLabelTotalAllocation.Item.ItemStyle = Nevron.UI.ItemStyle.Error
    End Sub

    ''' <summary>
    ''' Returns each combo item's text, in list order.
    ''' </summary>
    Public Function GetGroupList() As List(Of String) Implements MoneyManagerAllocatorView.GetGroupList
        Dim groupList As New List(Of String)
        For Each item As Object In ComboBoxGroups.Items
            groupList.Add(item.ToString)
        Next
        Return groupList
    End Function

    ''' <summary>
    ''' The columns are copied to an array so LINQ can query them. Any runs before Single so a
    ''' missing header gives -1 instead of an exception, while two columns with the same header text
    ''' would make Single throw.
    ''' </summary>
    Private Function GetColumnIndexByHeaderText(ByVal grid As Nevron.UI.WinForm.Controls.NDataGridView, ByVal headerText As String) As Integer
        Dim theColumn As DataGridViewColumn() = New DataGridViewColumn(grid.Columns.Count - 1) {}
        grid.Columns.CopyTo(theColumn, 0)
        If (theColumn.Any(Function(col) col.HeaderText.Equals(headerText))) Then
            Return theColumn.Single(Function(col) col.HeaderText.Equals(headerText)).Index
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Returns False only in limited display and only when the selected group is neither the new
    ''' PAMM nor the new LAMM group, so in limited display only new groups can be edited.
    ''' </summary>
    Private Function Editable() As Boolean
        Return Not (_presenter.LimitedDisplay AndAlso
                    CStr(ComboBoxGroups.SelectedItem) <> My.Resources.newpammgroup AndAlso
                    CStr(ComboBoxGroups.SelectedItem) <> My.Resources.newlammGroup)
    End Function


    ''' <summary>
    ''' Called once, from Load. The search handlers are shared by both boxes and tell them apart by
    ''' sender.
    ''' </summary>
    Private Sub AddHandlers()
        AddHandler rdbManual.CheckedChanged, AddressOf AllocationType_CheckedChanged
        AddHandler rdbEquity.CheckedChanged, AddressOf AllocationType_CheckedChanged
        AddHandler rdbBalance.CheckedChanged, AddressOf AllocationType_CheckedChanged
        AddHandler ComboBoxGroups.SelectedIndexChanged, AddressOf ComboBoxGroups_SelectedIndexChanged
        AddHandler nudManualAllocationEntry.KeyPress, AddressOf ManualEnterKeyPress
        AddHandler nudManualAllocationEntry.ValueChanged, AddressOf AllocationAmountChanged
        AddHandler txtboxOmittedSearch.TextChanged, AddressOf txtboxSearch_textchanged
        AddHandler txtboxOmittedSearch.LostFocus, AddressOf txtboxSearch_LostFocus
        AddHandler txtboxOmittedSearch.KeyDown, AddressOf txtboxSearch_KeyPress
        AddHandler txtboxOmittedSearch.Click, AddressOf txtboxSearch_Click

        AddHandler txtboxSearch.TextChanged, AddressOf txtboxSearch_textchanged
        AddHandler txtboxSearch.LostFocus, AddressOf txtboxSearch_LostFocus
        AddHandler txtboxSearch.KeyDown, AddressOf txtboxSearch_KeyPress
        AddHandler txtboxSearch.Click, AddressOf txtboxSearch_Click
    End Sub

    ''' <summary>
    ''' Runs only at run time for an advisor. Handlers are attached before the group is chosen, so
    ''' GroupChanged may be raised by the AllocationGroup setter, by SelectedIndexChanged and by the
    ''' explicit raise at the end; the presenter can receive it more than once.
    ''' </summary>
    Private Sub ClientAllocationCtrl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If Not Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode() AndAlso ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.Advisor Then
            Dim finalDefaultGroupValue As String = WhiteLabelString(WhiteLabelItem.FallbackAllocationTab, WhitelabelSection.Modules)
            _presenter.InitializeLotSizes()
            Utilities.Utils.SetGridColors(usergrid)
            TableLayoutPanelCtrl.BackColor = CType(WhiteLabelSupport.Palette, Nevron.UI.WinForm.Controls.NPalette).Control

            ' Silver and gold lot size inputs appear only if the active client has those
            ' instruments.
            nudLotSizeAG.Visible = ClsGlobalConfig.ClientManager.ActiveClient.HasSilver
            lblSilver.Visible = ClsGlobalConfig.ClientManager.ActiveClient.HasSilver
            nudLotSizeAU.Visible = ClsGlobalConfig.ClientManager.ActiveClient.HasGold
            lblGold.Visible = ClsGlobalConfig.ClientManager.ActiveClient.HasGold
            EnableDisableLotSizes()

            AddHandlers()
            If String.IsNullOrEmpty(AllocationGroup) Then
                AllocationGroup = finalDefaultGroupValue
            End If

            ' Falls back to the first group if the default name matched nothing; this needs at
            ' least one item in the combo.
            If IsNothing(ComboBoxGroups.SelectedItem) Then
                ComboBoxGroups.SelectedIndex = 0
            End If
            RaiseEvent GroupChanged(Me, New Views.GroupChangedEventArgs(CStr(ComboBoxGroups.SelectedItem)))
        End If
    End Sub

    Private Sub rdbLAMM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbLAMM.CheckedChanged
        EnableDisableLotSizes()
    End Sub

    ''' <summary>
    ''' Lot sizes can only be edited in LAMM mode.
    ''' </summary>
    Private Sub EnableDisableLotSizes()
        If rdbLAMM.Checked Then
            PanelLotSize.Enabled = True
        Else
            PanelLotSize.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Raised after Save with the selected group name, for listeners outside the view interface.
    ''' </summary>
    Public Event AllocationsUpdatedEvent(ByVal group As String)
#Region "MoneyManagerAllocatorView implementation"


    Public Event GroupChanged(sender As Object, e As GroupChangedEventArgs) Implements MoneyManagerAllocatorView.GroupChanged

    Public Event PAMMAllocationModeChanged(sender As Object, e As PAMMAllocationModeChangedEventArgs) Implements MoneyManagerAllocatorView.PAMMAllocationModeChanged


    Public Event AllocationModeChanged(ByVal sender As Object, ByVal e As AllocationModeEventArgs) Implements MoneyManagerAllocatorView.AllocationModeChanged

    Public Event AllocationChanged(ByVal sender As Object, ByVal e As AllocationChangedEventArgs) Implements MoneyManagerAllocatorView.AllocationChanged

    Public Event AddAccount(ByVal sender As Object, ByVal e As AddRemoveUserEventArgs) Implements MoneyManagerAllocatorView.AddAccount

    Public Event RemoveAccount(ByVal sender As Object, ByVal e As AddRemoveUserEventArgs) Implements MoneyManagerAllocatorView.RemoveAccount

    Public Event SelectUser(ByVal sender As Object, ByVal e As SelectUserEventArgs) Implements MoneyManagerAllocatorView.SelectUser

    Public Event LotSizeChanged(ByVal sender As Object, ByVal e As AmountChangedEventArgs) Implements MoneyManagerAllocatorView.LotSizeChanged

    Public Event SilverAmountChanged(ByVal sender As Object, ByVal e As AmountChangedEventArgs) Implements MoneyManagerAllocatorView.SilverAmountChanged

    Public Event GoldAmountChanged(ByVal sender As Object, ByVal e As AmountChangedEventArgs) Implements MoneyManagerAllocatorView.GoldAmountChanged

    Public Event Save(ByVal sender As Object, ByVal e As EventArgs) Implements MoneyManagerAllocatorView.Save

    Public Event Undo(ByVal sender As Object, ByVal e As EventArgs) Implements MoneyManagerAllocatorView.Undo
#End Region

    Private Sub ComboBoxGroups_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent GroupChanged(sender, New Views.GroupChangedEventArgs(ComboBoxGroups.Text))
    End Sub

    ''' <summary>
    ''' Fires for both the radio losing and the one gaining the check, so one switch raises
    ''' PAMMAllocationModeChanged twice. Manual maps to Manual under PAMM and to Lamm under LAMM; if
    ''' no branch matches, selectedType keeps the enum's default value. Manual entry and Apply are
    ''' enabled only in Manual.
    ''' </summary>
    Private Sub AllocationType_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim selectedType As MoneyManager.AllocationType
        If rdbBalance.Checked Then
            selectedType = MoneyManager.AllocationType.Balance
        ElseIf rdbEquity.Checked Then
            selectedType = MoneyManager.AllocationType.Equity
        ElseIf rdbManual.Checked AndAlso rdbPAMM.Checked Then
            selectedType = MoneyManager.AllocationType.Manual
        ElseIf rdbManual.Checked AndAlso rdbLAMM.Checked Then
            selectedType = MoneyManager.AllocationType.Lamm
        End If
        RaiseEvent PAMMAllocationModeChanged(sender, New PAMMAllocationModeChangedEventArgs(selectedType))
        SetUpAllocator(selectedType)
        nudManualAllocationEntry.Enabled = rdbManual.Checked
        MMButtonApply.Enabled = rdbManual.Checked
    End Sub

    ''' <summary>
    ''' Wired to Click rather than CheckedChanged, so AllocationModeChanged is raised only by a user
    ''' click, not when SelectedAllocationMode is set in code. The setter still runs here to adjust
    ''' the other radio buttons.
    ''' </summary>
    Private Sub AllocationMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rdbPAMM.Click, rdbLAMM.Click
        If rdbLAMM.Checked Then
            SelectedAllocationMode = MoneyManager.AllocationMode.LAMM
        Else
            SelectedAllocationMode = MoneyManager.AllocationMode.PAMM
        End If
        RaiseEvent AllocationModeChanged(sender, New AllocationModeEventArgs(SelectedAllocationMode))
    End Sub

    ''' <summary>
    ''' Writes the manual entry value into the amount cell of every checked row and raises
    ''' AllocationChanged for each one; unchecked rows are not touched.
    ''' </summary>
    Private Sub MMButtonApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MMButtonApply.Click
        Dim user As String
        For Each Row As DataGridViewRow In usergrid.Rows
            If CBool(Row.Cells("selectall" & usergrid.Name).Value) Then
                Row.Cells("amount" & usergrid.Name).Value = nudManualAllocationEntry.Value
                user = Row.Cells(_ACCOUNT & usergrid.Name).Value.ToString
                RaiseEvent AllocationChanged(sender, New AllocationChangedEventArgs(user, nudManualAllocationEntry.Value))
            End If
        Next
    End Sub

    Private Sub MMButtonUndo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MMButtonUndo.Click
        RaiseEvent [Undo](sender, e)
    End Sub

    ''' <summary>
    ''' Outside the designer the getter throws when no type radio is checked. The setter maps Manual
    ''' and Lamm to the same Manual radio, since the PAMM/LAMM mode radios carry that difference.
    ''' </summary>
    Public Property SelectedAllocationType As MoneyManager.AllocationType Implements MoneyManagerAllocatorView.SelectedAllocationType
        Get
            If rdbBalance.Checked Then
                Return MoneyManager.AllocationType.Balance
            End If
            If rdbEquity.Checked Then
                Return MoneyManager.AllocationType.Equity
            End If
            If rdbManual.Checked Then
                If rdbPAMM.Checked Then
                    Return MoneyManager.AllocationType.Manual
                End If
                Return MoneyManager.AllocationType.Lamm
            End If
            If Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode() Then
                Return MoneyManager.AllocationType.Lamm
            End If
            Throw New Exception("Should never reach here")
        End Get
        Set(ByVal val As MoneyManager.AllocationType)
            Select Case val
                Case MoneyManager.AllocationType.Balance
                    rdbBalance.Checked = True
                Case MoneyManager.AllocationType.Equity
                    rdbEquity.Checked = True
                Case MoneyManager.AllocationType.Manual, MoneyManager.AllocationType.Lamm
                    rdbManual.Checked = True
            End Select
            SetUpAllocator(val)
        End Set
    End Property

    Public Property SelectedAllocationMode As MoneyManager.AllocationMode Implements MoneyManagerAllocatorView.SelectedAllocationMode
        Get
            If rdbLAMM.Checked Then
                Return MoneyManager.AllocationMode.LAMM
            ElseIf rdbPAMM.Checked Then
                Return MoneyManager.AllocationMode.PAMM
            Else
                If Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode() Then
                    Return MoneyManager.AllocationMode.LAMM
                End If
                Throw New Exception("Should never reach here")
            End If
        End Get
        Set(ByVal value As MoneyManager.AllocationMode)
            Select Case value
                Case MoneyManager.AllocationMode.PAMM
                    If Not rdbPAMM.Checked Then rdbPAMM.Checked = True
                    rdbBalance.Enabled = True
                    rdbEquity.Enabled = True
                    If rdbManual.Checked Then
                        SetUpAllocator(MoneyManager.AllocationType.Manual)
                    End If
                Case MoneyManager.AllocationMode.LAMM
                    If Not rdbLAMM.Checked Then rdbLAMM.Checked = True
                    rdbBalance.Enabled = False
                    rdbEquity.Enabled = False
                    rdbManual.Checked = True
                    SetUpAllocator(MoneyManager.AllocationType.Lamm)
                Case Else
                    If Not Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode() Then
                        Throw New Exception("Should never reach here")
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Hides PAMM and switches to LAMM through the setter, which also locks the type to Manual.
    ''' </summary>
    Public Sub DisablePAMM() Implements MoneyManagerAllocatorView.DisablePAMM
        rdbPAMM.Visible = False
        SelectedAllocationMode = MoneyManager.AllocationMode.LAMM
    End Sub

    ''' <summary>
    ''' In LAMM the total is shown as lots with normal style. In PAMM it is a fraction shown as a
    ''' percentage: 0.85 passes 85 to the format and shows the error style, while exactly 1 is
    ''' normal.
    ''' </summary>
    Public WriteOnly Property TotalAllocation As Decimal Implements MoneyManagerAllocatorView.TotalAllocation
        Set(ByVal value As Decimal)
            If _presenter.AllocationMode = MoneyManager.AllocationMode.LAMM Then
                MMLabelTotalAllocation.Item.Text = String.Format(My.Resources.totalallocationlots, value)
                MMLabelTotalAllocation.Item.ItemStyle = Nevron.UI.ItemStyle.Normal
            Else
                MMLabelTotalAllocation.Item.Text = String.Format(My.Resources.totalallocation, CDbl(value * 100))
                ' Only an exact sum of 1 counts as valid; 0.9999 is still flagged as an error.
                If value <> 1 Then
                    MMLabelTotalAllocation.Item.ItemStyle = Nevron.UI.ItemStyle.Error
                    MMLabelTotalAllocation.Item.Image = My.Resources._Error
                Else
                    MMLabelTotalAllocation.Item.ItemStyle = Nevron.UI.ItemStyle.Normal
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting these values raises the ValueChanged handlers below, so a value pushed by the
    ''' presenter comes back to it as a LotSizeChanged, SilverAmountChanged or GoldAmountChanged
    ''' event when it changes the value.
    ''' </summary>
    Public WriteOnly Property LotSize As Decimal Implements MoneyManagerAllocatorView.LotSize
        Set(value As Decimal)
            nudLotSize.Value = value
        End Set
    End Property

    Public WriteOnly Property LotSizeAG As Decimal Implements MoneyManagerAllocatorView.LotSizeAG
        Set(value As Decimal)
            nudLotSizeAG.Value = value
        End Set
    End Property

    Public WriteOnly Property MinimumLotSizeAG As Decimal Implements MoneyManagerAllocatorView.MinimumLotSizeAG
        Set(value As Decimal)
            nudLotSizeAG.Minimum = value
        End Set
    End Property

    Public WriteOnly Property MinimumLotSize As Decimal Implements MoneyManagerAllocatorView.MinimumLotSize
        Set(value As Decimal)
            nudLotSize.Minimum = value
        End Set
    End Property

    Public WriteOnly Property LotSizeAU As Decimal Implements MoneyManagerAllocatorView.LotSizeAU
        Set(value As Decimal)
            nudLotSizeAU.Value = value
        End Set
    End Property

    Public WriteOnly Property MinimumLotSizeAU As Decimal Implements MoneyManagerAllocatorView.MinimumLotSizeAU
        Set(value As Decimal)
            nudLotSizeAU.Minimum = value
        End Set
    End Property
    Private Sub nudLotSize_ValueChanged(sender As Object, e As EventArgs) Handles nudLotSize.ValueChanged
        RaiseEvent LotSizeChanged(sender, New AmountChangedEventArgs(nudLotSize.Value))
    End Sub

    Private Sub nudLotSizeAG_ValueChanged(sender As Object, e As EventArgs) Handles nudLotSizeAG.ValueChanged
        RaiseEvent SilverAmountChanged(sender, New AmountChangedEventArgs(nudLotSizeAG.Value))
    End Sub

    Private Sub nudLotSizeAU_ValueChanged(sender As Object, e As EventArgs) Handles nudLotSizeAU.ValueChanged
        RaiseEvent GoldAmountChanged(sender, New AmountChangedEventArgs(nudLotSizeAU.Value))
    End Sub

    ''' <summary>
    ''' The presenter controls whether Save can be clicked.
    ''' </summary>
    Public WriteOnly Property MaySave As Boolean Implements MoneyManagerAllocatorView.MaySave
        Set(value As Boolean)
            MMButtonSave.Enabled = value
        End Set
    End Property


    ''' <summary>
    ''' Save is raised before AllocationsUpdatedEvent, so listeners of the second event run after
    ''' the save handlers.
    ''' </summary>
    Private Sub MMButtonSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MMButtonSave.Click
        RaiseEvent Save(sender, e)
        RaiseEvent AllocationsUpdatedEvent(CStr(ComboBoxGroups.SelectedItem))
    End Sub

    Private Sub ManualEnterKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        'Prevents comma char from being entered into manual entry box in LAMM mode
        If _presenter.AllocationMode = MoneyManager.AllocationMode.LAMM AndAlso e.KeyChar = CChar(WhiteLabelSupport.GetDecimalDelimiter()) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' In LAMM a fractional entry is cut down, so 3.75 becomes 3. Setting Value raises ValueChanged
    ''' again, but the fraction is then 0 and the handler stops.
    ''' </summary>
    Private Sub AllocationAmountChanged(ByVal sender As Object, ByVal e As EventArgs)
        If _presenter.AllocationMode = MoneyManager.AllocationMode.LAMM Then
            If Foundation.MathUtils.GetFractionalComponent(nudManualAllocationEntry.Value) > 0 Then
                nudManualAllocationEntry.Value = Math.Floor(nudManualAllocationEntry.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lamm switches the entry to whole steps of 1 and rounds the current value; Math.Round on a
    ''' Decimal rounds half to even, so 2.5 becomes 2 while 3.5 becomes 4, unlike the floor in
    ''' AllocationAmountChanged. Other types use steps of 0.01 with four decimals.
    ''' </summary>
    Private Sub SetUpAllocator(ByVal type As MoneyManager.AllocationType)
        If type = MoneyManager.AllocationType.Lamm Then
            nudManualAllocationEntry.Increment = 1
            nudManualAllocationEntry.DecimalPlaces = 0
            nudManualAllocationEntry.Value = Math.Round(nudManualAllocationEntry.Value)
        Else
            nudManualAllocationEntry.Increment = CDec(0.01)
            nudManualAllocationEntry.DecimalPlaces = 4
        End If
    End Sub

    Private Sub usersGrid_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles usergrid.CellFormatting
        If e.RowIndex < 0 Then
            Return
        End If
        Dim row As DataGridViewRow = usergrid.Rows(e.RowIndex)
        Dim cell As DataGridViewCell = row.Cells(e.ColumnIndex)
        Dim isManualMode As Boolean = rdbManual.Checked
        Dim accountName As String = CStr(row.Cells(_ACCOUNT & usergrid.Name).Value)
        ' A client counts as enabled only if it is among the active client's managed clients and
        ' its Enabled flag is set; an unknown account is treated as disabled.
        Dim isClientEnabled As Boolean = (ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients.ContainsKey(accountName) AndAlso DirectCast(ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients(accountName), Client).Enabled)

        ' Allocation cells: enabled and Manual gives normal text; enabled but not Manual gives
        ' grey italic; disabled gives red. Other columns are normal or red, and the checkbox
        ' column is always normal.
        If cell.OwningColumn.Name = "amount" & usergrid.Name Then
            Dim cellState As CellState
            If isClientEnabled AndAlso isManualMode Then
                cellState = CellState.OK
            ElseIf isClientEnabled Then
                cellState = CellState.READ_ONLY
            Else
                cellState = CellState.ERROR
            End If
            FormatUserCell(cell, cellState)

        ElseIf cell.OwningColumn.Name <> "selectall" & usergrid.Name Then
            FormatUserCell(cell, If(isClientEnabled, CellState.OK, CellState.ERROR))
        Else
            FormatUserCell(cell, CellState.OK)
        End If
    End Sub

    Private Sub omittedUsers_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles omittedUsersGrid.CellFormatting
        ' Header cells (row -1) have no account to format.
        If e.RowIndex < 0 Then
            Return
        End If
        Dim account As String = CStr(omittedUsersGrid.Rows(e.RowIndex).Cells(_ACCOUNT & omittedUsersGrid.Name).Value)
        Dim cell As DataGridViewCell = omittedUsersGrid.Rows(e.RowIndex).Cells(_ACCOUNT & omittedUsersGrid.Name)
        Dim isClientEnabled As Boolean = ClsGlobalConfig.ClientManager.GetClient(account, False).Enabled

        ' A disabled client is shown grey and its add-back button is disabled, so it cannot be
        ' moved to the active list.
        FormatUserCell(cell, If(isClientEnabled, CellState.OK, CellState.READ_ONLY))


        Dim status As DataGridViewDisableButtonCell = DirectCast(omittedUsersGrid.Rows(e.RowIndex).Cells(REMOVE & omittedUsersGrid.Name), DataGridViewDisableButtonCell)
        status.Enabled = isClientEnabled
    End Sub

    Private Enum CellState
        OK
        READ_ONLY
        [ERROR]
    End Enum

    Private Shared ReadOnly ItalicCellFont As New Font(FontFamily.GenericSansSerif, 8, FontStyle.Italic, GraphicsUnit.Point)

    ''' <summary>
    ''' Formats are applied to the cell's own style, so OK must restore the grid defaults explicitly
    ''' to undo an earlier grey or red state.
    ''' </summary>
    Private Shared Sub FormatUserCell(ByVal cell As DataGridViewCell, ByVal state As CellState)
        Dim italicFont As Font = ItalicCellFont
        Dim defaultFont As Font = cell.DataGridView.DefaultCellStyle.Font
        Dim defaultForeColor As Color = cell.DataGridView.DefaultCellStyle.ForeColor
        Dim defaultSelectedForeColor As Color = cell.DataGridView.DefaultCellStyle.SelectionForeColor
        Select Case state
            Case CellState.OK
                cell.Style.Font = defaultFont
                cell.Style.ForeColor = defaultForeColor
                cell.Style.SelectionForeColor = defaultSelectedForeColor
            Case CellState.READ_ONLY
                cell.Style.Font = italicFont
                cell.Style.ForeColor = Color.Gray
                cell.Style.SelectionForeColor = defaultSelectedForeColor
            Case CellState.ERROR
                cell.Style.Font = italicFont
                cell.Style.ForeColor = Color.Red
                cell.Style.SelectionForeColor = Color.Red
        End Select
    End Sub


    ''' <summary>
    ''' On a grid data error the editing control's text is replaced with "0".
    ''' </summary>
    Private Sub usergrid_DataError(ByVal sender As Object, ByVal e As EventArgs) Handles usergrid.DataError
        If usergrid.EditingControl IsNot Nothing Then
            usergrid.EditingControl.Text = "0"
        End If
    End Sub

    ''' <summary>
    ''' Only these three headers are localised. The allocation header has to match
    ''' My.Resources.allocation, because clicks find that column by header text.
    ''' </summary>
    Public Sub Relocalize() Implements MoneyManagerAllocatorView.Relocalize
        usergrid.Columns("commission" & usergrid.Name).HeaderText = My.Resources.commission
        usergrid.Columns(_ACCOUNT & usergrid.Name).HeaderText = My.Resources.account
        usergrid.Columns("amount" & usergrid.Name).HeaderText = My.Resources.allocation

    End Sub

    ''' <summary>
    ''' Puts the placeholder back when a search box is left blank; the filter handler ignores the
    ''' placeholder text.
    ''' </summary>
    Private Shared Sub txtboxSearch_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim textbox As Nevron.UI.WinForm.Controls.NRichTextBox = DirectCast(sender, Nevron.UI.WinForm.Controls.NRichTextBox)
        If textbox.Text.Trim = String.Empty Then
            textbox.Text = My.Resources.entersearch
        End If
    End Sub

    ''' <summary>
    ''' Each box filters its own grid. The account column name is built from the grid name, e.g.
    ''' "accountusergrid", and matches the typed text anywhere in it; empty text gives '%%', which
    ''' matches every row.
    ''' </summary>
    Private Sub txtboxSearch_textchanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim textbox As Nevron.UI.WinForm.Controls.NRichTextBox = DirectCast(sender, Nevron.UI.WinForm.Controls.NRichTextBox)
        Dim grid As Nevron.UI.WinForm.Controls.NDataGridView
        If textbox Is txtboxSearch Then
            grid = usergrid
        Else
            textbox = txtboxOmittedSearch
            grid = omittedUsersGrid
        End If

        If grid.DataSource IsNot Nothing AndAlso textbox.Text <> My.Resources.entersearch Then
            'Save current sort
            Dim currentSort As DataGridViewColumn = grid.SortedColumn
            Dim newSort As ComponentModel.ListSortDirection
            If grid.SortOrder = SortOrder.Ascending Then
                newSort = ComponentModel.ListSortDirection.Ascending
            ElseIf grid.SortOrder = SortOrder.Descending Then
                newSort = ComponentModel.ListSortDirection.Descending
            Else
                newSort = ComponentModel.ListSortDirection.Ascending
            End If

            'Remove sort
            Dim dt As DataView = DirectCast(grid.DataSource, DataView)
            ' The filter is rebuilt from scratch on every keystroke, and clearing Sort drops any
            ' ordering the view held.
            dt.RowFilter = "account" & grid.Name & " like '%" & EscapeLikeValue(textbox.Text) & "%'"
            dt.Sort = String.Empty

            'Restore sort (since sort is reversed when filtered)
            If newSort <> ComponentModel.ListSortDirection.Ascending Then
                'sortorder is ascending by default
                grid.Sort(grid.Columns(currentSort.Name), newSort)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Escapes text for a DataView LIKE pattern: wildcard and bracket characters are wrapped in
    ''' brackets and quotes are doubled, so "50%" becomes "50[%]" and "a'b" becomes "a''b".
    ''' </summary>
    Private Shared Function EscapeLikeValue(ByVal value As String) As String
        Dim escaped As New System.Text.StringBuilder()
        For Each ch As Char In value
            Select Case ch
                Case "["c, "]"c, "*"c, "%"c
                    escaped.Append("[").Append(ch).Append("]")
                Case "'"c
                    escaped.Append("''")
                Case Else
                    escaped.Append(ch)
            End Select
        Next
        Return escaped.ToString()
    End Function

    ''' <summary>
    ''' Wired to KeyDown; marking Enter as handled keeps the single-line box from acting on it.
    ''' </summary>
    Private Shared Sub txtboxSearch_KeyPress(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Every click clears the box, including typed text, which triggers a refilter that shows all
    ''' rows.
    ''' </summary>
    Private Shared Sub txtboxSearch_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim textbox As Nevron.UI.WinForm.Controls.NRichTextBox = DirectCast(sender, Nevron.UI.WinForm.Controls.NRichTextBox)
            textbox.Text = String.Empty
        Catch ex As Exception
            Foundation.logger.AddLine(143, ex.ToString)
        End Try

    End Sub


#End Region

End Class
