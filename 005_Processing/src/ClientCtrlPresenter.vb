Imports System.Data
Imports Models
Imports Foundation

Partial Public Class ClientCtrlPresenter : Implements Views.IPresenter
#Region "Declarations"
    ''' <summary>
    ''' Created by SetupSelectedUsersGrid with the account column as primary key, so that method
    ''' must run before any handler here touches this table; each row is one included account,
    ''' and rows are upserted by that key.
    ''' </summary>
    Private _usersTable As DataTable
    ''' <summary>
    ''' Exists from construction but has no columns until SetupOmittedUsersTable adds them and
    ''' sets the account column as primary key, which Rows.Find relies on.
    ''' </summary>
    Private _omittedUsersTable As DataTable = New DataTable("omittedUsersTable")
    ''' <summary>
    ''' Currency lot size last typed in the view; ValidateAllocation reads it and
    ''' SaveAllocations writes it into the group, converted to Integer.
    ''' </summary>
    Private currentLotSize As Decimal
    ''' <summary>
    ''' Silver lot size (set by SilverLotSizeChanged), saved as the group's Silver value.
    ''' </summary>
    Private currentAGLotSize As Decimal
    ''' <summary>
    ''' Gold lot size (set by GoldLotSizeChanged), saved as the group's Gold value.
    ''' </summary>
    Private currentAULotSize As Decimal
    ''' <summary>
    ''' Name of the loaded allocation group; Nothing until ChangeTemplateGroup first sets it,
    ''' and IsViewOnly calls Equals on it whenever limited display is on.
    ''' </summary>
    Private selectedGroup As String
    ''' <summary>
    ''' Account id to allocation map; rebuilt from the grid by LoadAllocationsToAllocationList,
    ''' replaced by a group's stored allocations on group change, and swapped by
    ''' RestoreSavedAllocations on a mode change.
    ''' </summary>
    Private _accountList As New Dictionary(Of String, Decimal)
    Private _allocationMode As Utilities.MoneyManager.AllocationMode
    Private _alloctype As Utilities.MoneyManager.AllocationType
    ''' <summary>
    ''' Account ids whose select box is ticked; only these count toward the balance or equity
    ''' totals and get non-zero shares in CalculateAllocations.
    ''' </summary>
    Private ReadOnly selectedUsersList As New HashSet(Of String)
    ''' <summary>
    ''' Allocation snapshots swapped by RestoreSavedAllocations when the mode flips; both are
    ''' reset to Nothing whenever a group is loaded.
    ''' </summary>
    Private _previousLammAccountList As Dictionary(Of String, Decimal)
    Private _previousPammAccountList As Dictionary(Of String, Decimal)
    Private mmAllocatorView As Views.MoneyManagerAllocatorView
    ''' <summary>
    ''' The registered delegates are kept in fields so the same instances stay referenced by the
    ''' presenter after they are handed to AccountInfoModel.
    ''' </summary>
    Private ReadOnly _accountbalancechangeddel As BalanceChangedDel
    Private ReadOnly _userenablechangeddel As EnableUserDel
    Private _limiteddisplay As Boolean
    ''' <summary>
    ''' True while ChangeTemplateGroup pushes type and mode into the view, so the view's change
    ''' events raised by those assignments are ignored instead of re-entering the allocation
    ''' logic.
    ''' </summary>
    Private _changingType As Boolean

    ''' <summary>
    ''' Column names are a base word plus a grid name suffix; the code below hard-codes the
    ''' "usergrid" suffix (for example "amountusergrid"), so the users grid must be set up with
    ''' USERS_GRID_NAME.
    ''' </summary>
    Public Const MAX_USER_COLUMNS As Integer = 7
    Public Const OMITTED_USERS_GRID_NAME As String = "omittedUsersGrid"
    Public Const USERS_GRID_NAME As String = "usergrid"
    Private Const REMOVE As String = "remove"

#End Region
#Region "Properties"
    Public Property AllocationMode() As Utilities.MoneyManager.AllocationMode
        Get
            Return _allocationMode
        End Get
        Set(ByVal value As Utilities.MoneyManager.AllocationMode)
            Dim newValue = value
            ' Without PAMM the view's PAMM option is disabled and the mode is forced to the
            ' enum value that False converts to (zero).
            If Not Utilities.Utils.IsPAMMEnabled() Then
                View.DisablePAMM()
                newValue = False
            End If
            ' Must run before the field is assigned, because it compares the old mode with the
            ' new one to decide whether to swap allocation snapshots.
            RestoreSavedAllocations(_allocationMode, newValue)
            _allocationMode = newValue
            SetAllocationMode()
        End Set
    End Property
    Public Property LimitedDisplay As Boolean
        Get
            Return _limiteddisplay
        End Get
        Set(ByVal value As Boolean)
            _limiteddisplay = value
        End Set
    End Property

    ''' <summary>
    ''' Adds the account and remove-arrow columns to the existing table, so it is meant to be
    ''' called once; a second call with the same grid name would add columns whose names are
    ''' already present.
    ''' </summary>
    Public Function SetupOmittedUsersTable(ByVal gridName As String) As System.Data.DataView
        Dim columns(7) As System.Data.DataColumn
        columns(0) = New System.Data.DataColumn(Utilities.Utils._ACCOUNT + gridName, GetType(System.String))
        columns(1) = New System.Data.DataColumn(ClientCtrlPresenter.REMOVE + gridName, GetType(System.String))

        ' Only the first two slots of the eight-element array are filled and added.
        For colCount As Integer = 0 To 1
            _omittedUsersTable.Columns.Add(columns(colCount))
        Next
        Dim pk(0) As System.Data.DataColumn
        pk(0) = columns(0)

        ' Keying on the account column lets AddUser and ProcessUserStatusChangedEvent find a
        ' row directly from a user string.
        _omittedUsersTable.PrimaryKey = pk
        Dim dv As System.Data.DataView = New System.Data.DataView(_omittedUsersTable)
        Return dv
    End Function

    Private Sub HandleAddUserEvent(ByVal sender As Object, ByVal e As Views.AddRemoveUserEventArgs)
        ' Order matters: the account is moved into the grid and selection first, so the
        ' recalculation and the displayed total include it.
        AddUser(e.GetUserName)
        RecalculateAllAllocations()
        ShowAllocationAmount()
        MarkViewToSave()
    End Sub

    Private Sub MarkViewToSave()
        View.NeedsSaving()
        ' And (not AndAlso) evaluates ValidateAllocation every time, so its error messages
        ' reach the view even when the presenter is view-only.
        If ValidateAllocation() And Not IsViewOnly() Then
            View.MaySave = True
        Else
            View.MaySave = False
        End If
    End Sub

    Private Sub HandleRemoveUserEvent(ByVal sender As Object, ByVal e As Views.AddRemoveUserEventArgs)
        RemoveUser(e.GetUserName)
        ' The grid is copied into _accountList after the row is removed, so the removed
        ' account drops out of the allocations before they are recalculated.
        LoadAllocationsToAllocationList()
        RecalculateAllAllocations()
        ShowAllocationAmount()
        Dim acct = ClsGlobalConfig.ClientManager.GetClient(e.GetUserName, False)
        ' A known client is moved into the omitted table; an id with no client only loses its
        ' selection.
        If Not IsNothing(acct) Then
            RemoveUserFromSelectedUsers(acct)
        Else
            RemoveDummyRow(e.GetUserName)
        End If
        MarkViewToSave()
    End Sub

    Private Sub HandleSelectUser(ByVal sender As Object, ByVal e As Views.SelectUserEventArgs)
        Dim acct = ClsGlobalConfig.ClientManager.GetClient(e.GetUserName, False)
        If IsNothing(acct) Then
            Return
        End If
        If e.IsSelected Then
            ' Only reached with a client; the account id, not the displayed user id,
            ' is what the selection set holds.
            selectedUsersList.Add(acct.AccountDetails.accountID)
        Else
            selectedUsersList.Remove(acct.AccountDetails.accountID)
        End If
        ' Re-loads the row with a Nothing allocation; LoadDataRow updates the existing row by
        ' key, so the select box column now matches the selection set.
        AddUserToSelectedUsers(acct, Nothing)
        RecalculateAllAllocations()
    End Sub

    Private Sub AddUser(ByVal user As String)
        Dim acct = ClsGlobalConfig.ClientManager.GetClient(user, False)
        If acct IsNot Nothing Then
            selectedUsersList.Add(acct.AccountDetails.accountID)
        End If

        Dim table = _omittedUsersTable
        ' Find searches the omitted table's primary key, so the user string must match the
        ' account value stored there.
        Dim removeRow = table.Rows.Find(user)
        If removeRow IsNot Nothing Then
            table.Rows.Remove(removeRow)
        End If
        If acct IsNot Nothing Then
            AddUserToSelectedUsers(acct, Nothing)
        End If
    End Sub

    Private Sub RemoveUser(ByVal user As String)
        Dim acct = ClsGlobalConfig.ClientManager.GetClient(user, False)
        If acct IsNot Nothing Then
            selectedUsersList.Remove(acct.AccountDetails.accountID)
        End If

        ' Same lookup against the users grid key; a user not in the grid is ignored.
        Dim removeRow = _usersTable.Rows.Find(user)
        If removeRow IsNot Nothing Then
            _usersTable.Rows.Remove(removeRow)
        End If
        If acct IsNot Nothing Then
            RemoveUserFromSelectedUsers(acct)
        End If
    End Sub
    ''' <summary>
    ''' The getter is private; each time the setter runs it subscribes every view event to this
    ''' presenter, and no handler is removed here.
    ''' </summary>
    Public Property View() As Views.MoneyManagerAllocatorView
        Private Get
            Return mmAllocatorView
        End Get
        Set(ByVal value As Views.MoneyManagerAllocatorView)
            mmAllocatorView = value
            AddHandler value.GroupChanged, AddressOf GroupSelectionChanged
            AddHandler value.PAMMAllocationModeChanged, AddressOf PAMMAllocationModeChanged
            AddHandler value.AllocationModeChanged, AddressOf AllocationModeChanged
            AddHandler value.AllocationChanged, AddressOf HandleAllocationChanged
            AddHandler value.SelectUser, AddressOf HandleSelectUser
            AddHandler value.RemoveAccount, AddressOf HandleRemoveUserEvent
            AddHandler value.AddAccount, AddressOf HandleAddUserEvent
            AddHandler value.LotSizeChanged, AddressOf LotSizeChanged
            AddHandler value.GoldAmountChanged, AddressOf GoldLotSizeChanged
            AddHandler value.SilverAmountChanged, AddressOf SilverLotSizeChanged
            AddHandler value.Save, AddressOf HandleSave
            AddHandler value.Undo, AddressOf HandleUndo
        End Set
    End Property


#End Region

#Region "Interacting with the View"
    Private Sub HandleAllocationChanged(ByVal sender As Object, ByVal e As Views.AllocationChangedEventArgs)
        ' A manual edit goes through the GetAllocation overload with the typed value, then the
        ' grid is copied into _accountList; no full recalculation runs, so the typed value is
        ' kept.
        Dim acct = ClsGlobalConfig.ClientManager.GetClient(e.GetUserName, False)
        If acct IsNot Nothing Then
            AddUserToSelectedUsers(acct, Convert.ToDouble(e.GetNewAllocation()))
        End If
        LoadAllocationsToAllocationList()
        ShowAllocationAmount()
        MarkViewToSave()
    End Sub

#End Region

    Public Sub New()
        ' Subscribes to account updates and registers for balance and enable callbacks;
        ' Dispose undoes all four.
        AddHandler ClsGlobalConfig.ClientManager.UpdateUserEvent, AddressOf ProcessUserStatusChangedEvent
        _accountbalancechangeddel = AddressOf AccountBalanceChanged
        ClsGlobalConfig.AccountInfoModel.RegisterForBalanceChanged(Me, _accountbalancechangeddel)

        _userenablechangeddel = AddressOf UserEnabled
        ClsGlobalConfig.AccountInfoModel.RegisterForEnabledUser(Me, _userenablechangeddel)
        AddHandler ClsGlobalConfig.ClientManager.UpdateAccountEvent, AddressOf UpdateAccountDisplay
    End Sub

#Region "Setup Grids For Display"

    Public Function SetupSelectedUsersGrid(ByVal gridName As String) As System.Data.DataView
        ' A fresh table replaces any earlier one, dropping all rows; the caller must bind to
        ' the returned view again.
        _usersTable = New DataTable("usersTable")

        Dim columns(7) As System.Data.DataColumn
        columns(0) = New System.Data.DataColumn("logon" + gridName, GetType(System.String))
        columns(1) = New System.Data.DataColumn("selectall" + gridName, GetType(System.Boolean))
        columns(2) = New System.Data.DataColumn(Utilities.Utils._ACCOUNT + gridName, GetType(System.String))
        columns(3) = New System.Data.DataColumn("amount" + gridName, GetType(System.Double))
        columns(4) = New System.Data.DataColumn("commission" + gridName, GetType(System.String))
        columns(5) = New System.Data.DataColumn("accountbalance" + gridName, GetType(System.Double))
        columns(6) = New System.Data.DataColumn("equity" + gridName, GetType(System.Double))

        For colCount As Integer = 0 To 6
            _usersTable.Columns.Add(columns(colCount))
        Next
        Dim pk(0) As System.Data.DataColumn
        ' The account column is the key that LoadDataRow uses to decide between update and
        ' insert.
        pk(0) = columns(2)

        _usersTable.PrimaryKey = pk
        Dim dv As DataView = New System.Data.DataView(_usersTable)
        Return dv
    End Function

    Public Sub InitializeLotSizes()
        ' An empty instrument string asks for the currency minimum; MinimumLotSize substitutes
        ' the default block size when the configured minimum is zero.
        Dim ccyMin As ULong = ClientCtrlPresenter.MinimumLotSize("")
        Dim xagMin As ULong = ClientCtrlPresenter.MinimumLotSize("XAG/USD")
        Dim xauMin As ULong = ClientCtrlPresenter.MinimumLotSize("XAU/USD")
        View.MinimumLotSize = ccyMin
        View.MinimumLotSizeAG = xagMin
        View.MinimumLotSizeAU = xauMin

        ' Setup the minumum in the Whitelabel settings
        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.ProChart_LotSizeCurrency_Minimum, ccyMin)
        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.ProChart_LotSizeXAG_Minimum, xagMin)
        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.ProChart_LotSizeAU_Minimum, xauMin)

        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.CloseOrder_LotSizeCurrency_Minimum, ccyMin)
        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.CloseOrder_LotSizeXAG_Minimum, xagMin)
        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.CloseOrder_LotSizeAU_Minimum, xauMin)

        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.Order_TypesListOrderTypes_LotSizeCurrency_Minimum, ccyMin)
        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.Order_TypesListOrderTypes_LotSizeXAG_Minimum, xagMin)
        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.Order_TypesListOrderTypes_LotSizeAU_Minimum, xauMin)

        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.Order_MultipleOrderSize_LotSizeCurrency_Minimum, ccyMin)
        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.Order_MultipleOrderSize_LotSizeXAG_Minimum, xagMin)
        SetupLotMinumum(Utilities.WhiteLabelSupport.WhiteLabelItem.Order_MultipleOrderSize_LotSizeAU_Minimum, xauMin)
    End Sub

    ''' <summary>
    ''' Only ever raises a white-label minimum: an empty or unparsable setting parses as 0 and
    ''' is overwritten, so with a minimum of 1000 a setting of "500" becomes "1000" while "5000"
    ''' is left alone.
    ''' </summary>
    Private Shared Sub SetupLotMinumum(ByVal wlItem As Utilities.WhiteLabelSupport.WhiteLabelItem, _
                                       ByVal nud As Double)
        Dim wlString = Utilities.WhiteLabelSupport.WhiteLabelString(wlItem, "")
        Dim wlSize As Double = 0
        Double.TryParse(wlString, wlSize)
        If wlSize < nud Then
            Utilities.WhiteLabelSupport.WhiteLabelString(wlItem, "") = nud.ToString
        End If
    End Sub

    Private Delegate Sub AccountBalanceChangedDelegate(ByVal c As Object)
    Private Sub AccountBalanceChanged(ByVal c As Object)
        ' Events can arrive off the UI thread; Invoke re-runs this method synchronously on the
        ' form's thread, where the grid can be touched.
        If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New AccountBalanceChangedDelegate(AddressOf AccountBalanceChanged)
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {c})
        Else
            If TypeOf c Is PassiveClient Then
                ' Only balance and equity allocations depend on balances, so lot and
                ' percentage allocations are not recalculated here.
                If _alloctype = Utilities.MoneyManager.AllocationType.balance OrElse _alloctype = Utilities.MoneyManager.AllocationType.equity Then
                    RecalculateAllAllocations()
                End If
            End If
        End If
    End Sub

    Private Delegate Sub UserEnabledDelegate(ByVal c As Object)
    Private Sub UserEnabled(ByVal c As Object)
        Try
            ' Marshals to the UI thread like AccountBalanceChanged; if Invoke throws, the
            ' error is written to the console and nothing more is done.
            If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
                Dim d As New UserEnabledDelegate(AddressOf UserEnabled)
                ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {c})
                Return
            End If
        Catch e As Exception
            Console.WriteLine(e.ToString)
            Return
        End Try
        ProcessUserStatusChangedEvent(c)
    End Sub
    ''' <summary>
    ''' Non-passive clients are ignored; a passive client moves to the included grid when
    ''' _accountList holds a positive allocation for it, otherwise to the omitted table, and its
    ''' row is taken out of the other table.
    ''' </summary>
    Private Sub ProcessUserStatusChangedEvent(ByVal acct As Client)
        If TypeOf acct Is PassiveClient Then
            If _accountList.ContainsKey(acct.AccountDetails.accountID) AndAlso _accountList(acct.AccountDetails.accountID) > 0 Then
                AddUserToSelectedUsers(acct, Nothing)
                If _omittedUsersTable.Rows.Find(acct.AccountDetails.accountID) IsNot Nothing Then
                    _omittedUsersTable.Rows.Remove(_omittedUsersTable.Rows.Find(acct.AccountDetails.accountID))
                End If
            Else
                RemoveUserFromSelectedUsers(acct)
                If _usersTable.Rows.Find(acct.AccountDetails.accountID) IsNot Nothing Then
                    _usersTable.Rows.Remove(_usersTable.Rows.Find(acct.AccountDetails.accountID))
                End If
            End If
            ShowAllocationAmount()
        End If
    End Sub
#End Region

    Private Sub RestoreSavedAllocations(ByVal oldMode As Utilities.MoneyManager.AllocationMode, ByVal _
                                        newMode As Utilities.MoneyManager.AllocationMode)

        ' Swaps allocations between the two snapshot fields: going from mode A to B stores the
        ' current grid in one snapshot and restores the other, and going back from B to A
        ' stores B's grid and restores A's, so each mode gets its last allocations back.
        If oldMode <> newMode Then
            ' The grid is read first, so any unsaved edits are what gets stored.
            LoadAllocationsToAllocationList()
            Dim restore As Dictionary(Of String, Decimal)
            If oldMode = Utilities.MoneyManager.AllocationMode.PAMM Then
                restore = _previousPammAccountList
                _previousLammAccountList = New Dictionary(Of String, Decimal)(_accountList)
            Else
                restore = _previousLammAccountList
                _previousPammAccountList = New Dictionary(Of String, Decimal)(_accountList)
            End If
            If restore Is Nothing Then
                ' With no snapshot yet for the target mode, every current account is kept with
                ' an allocation of zero.
                restore = _accountList.ToDictionary(Function(kvp) kvp.Key, Function(kvp) Decimal.Zero)
            End If
            _accountList = New Dictionary(Of String, Decimal)(restore)
        End If
    End Sub

    Private Function CalculateAllocationsByBalance(ByVal inputClients As IEnumerable(Of Client)) As Dictionary(Of Client, Decimal)
        ' Only selected ids that resolve to managed clients of the active client count toward
        ' the total balance.
        Dim validClients = GetListOfClientsFromIds(selectedUsersList.ToList())
        inputClients = inputClients.ToList()

        Dim totalBalance As Decimal = Client.TotalBalanceOrEquityUsers(validClients,
                                                            Utilities.MoneyManager.AllocationType.balance)

        ' The total is converted to Double because CalculateAllocations takes a Double amount.
        Return CalculateAllocations(inputClients, validClients, Convert.ToDouble(totalBalance),
                                    Utilities.MoneyManager.AllocationType.balance)
    End Function

    Private Function CalculateAllocationsByEquity(ByVal inputClients As IEnumerable(Of Client)) As Dictionary(Of Client, Decimal)
        Dim validClients = GetListOfClientsFromIds(selectedUsersList.ToList())
        inputClients = inputClients.ToList()

        Dim totalEquity = Client.TotalBalanceOrEquityUsers(validClients,
                                                           Utilities.MoneyManager.AllocationType.equity)

        Return CalculateAllocations(inputClients, validClients, totalEquity, Utilities.MoneyManager.AllocationType.equity)
    End Function

    ''' <summary>
    ''' Ids that are not keys among the active client's managed clients are silently dropped.
    ''' </summary>
    Private Shared Function GetListOfClientsFromIds(ByVal userList As List(Of String)) As List(Of Client)
        'Get updated clients object from the user list 
        Return (From c In ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients.Values _
            Where userList.Contains(DirectCast(c, Client).AccountDetails.accountID) _
            Select DirectCast(c, Client)).ToList()
    End Function

    ''' <summary>
    ''' Each input client gets its share of the total from the active client, or zero when it is
    ''' outside validClients or no value is returned; the result is then corrected for rounding.
    ''' </summary>
    Private Function CalculateAllocations(ByVal inputClients As IEnumerable(Of Client),
                                   ByVal validClients As IEnumerable(Of Client),
                                   ByVal totalAmount As Double,
                                   ByVal allocationType As Utilities.MoneyManager.AllocationType) As Dictionary(Of Client, Decimal)
        validClients = validClients.ToList()

        Dim allocations As New Dictionary(Of Client, Decimal)

        For Each user In inputClients
            Dim alloc = ClsGlobalConfig.ClientManager.ActiveClient.GetPercentOfBalanceOrEquity(user,
                                                                                         totalAmount,
                                                                                         selectedUsersList.Contains(user.AccountDetails.accountID),
                                                                                         allocationType)

            If validClients.Contains(user) AndAlso alloc.HasValue Then
                allocations.Add(user, New Decimal(alloc.Value))
            Else
                allocations.Add(user, Decimal.Zero)
            End If
        Next
        ' FIX for rounding errors. Make sure allocations add up to exactly 100%.
        Return EnsureRoundedAllocationsSumTo100Percent(allocations, allocationType)
    End Function

    ''' <summary>
    ''' Sums exactly 1, and sums off by more than 0.9 (an all-zero result sums to 0, so it is
    ''' off by 1), are returned unchanged; otherwise the whole difference is added to the client
    ''' with the largest balance, or with the largest account value for equity, for example
    ''' 0.3333 three times sums to 0.9999 and the largest account gets 0.3334.
    ''' </summary>
    Private Shared Function EnsureRoundedAllocationsSumTo100Percent(ByRef input As Dictionary(Of Client, Decimal), _
                                                             ByVal allocationType As Utilities.MoneyManager.AllocationType) As Dictionary(Of Client, Decimal)
        If input.Count = 0 Then
            Return input
        End If

        Dim allocationsSum = input.Sum(Function(kvp) kvp.Value)
        If allocationsSum = 1 Then
            Return input
        ElseIf Math.Abs(allocationsSum - 1) > 0.9 Then
            Return input
        End If

        Dim userWithMaxAllocation As KeyValuePair(Of Client, Decimal)

        If (allocationType = Utilities.MoneyManager.AllocationType.balance) Then
            userWithMaxAllocation = input.OrderByDescending(Function(kvp) kvp.Key.PositionTracker.AccountBalance).First
        Else
            userWithMaxAllocation = input.OrderByDescending(Function(kvp) kvp.Key.PositionTracker.AccountValue).First
        End If

        ' Value minus the sum plus 1 also lowers an oversized share: a sum of 1.0002 takes
        ' 0.0002 off the largest account.
        input(userWithMaxAllocation.Key) = userWithMaxAllocation.Value - allocationsSum + 1

        Return input
    End Function

    ''' <summary>
    ''' Reads the allocation cell of every grid row keyed by account; a non-numeric cell counts
    ''' as 0, so blank or text entries never raise the total.
    ''' </summary>
    Private Function AllocationList() As Hashtable
        Dim accountList As New Hashtable

        Dim lastAllocation As String
        Dim sellect As DataRow
        For Each row As DataRow In _usersTable.Rows
            sellect = row
            lastAllocation = row("amountusergrid")

            If IsNumeric(lastAllocation) Then
                accountList(sellect(Utilities.Utils._ACCOUNT + USERS_GRID_NAME)) = lastAllocation
            Else
                accountList(sellect(Utilities.Utils._ACCOUNT + USERS_GRID_NAME)) = 0
            End If
        Next
        Return accountList
    End Function

    Private Sub ShowAllocationAmount()
        ' Shows the total and sets save permission like MarkViewToSave, but without marking
        ' the view dirty.
        View.TotalAllocation = CalculateTotalAllocation(AllocationList)
        If ValidateAllocation() And Not IsViewOnly() Then
            View.MaySave = True
        Else
            View.MaySave = False
        End If
    End Sub

    ''' <summary>
    ''' Sums the values and rounds to 4 decimals, so 0.33333 + 0.33333 + 0.33333 = 0.99999 shows
    ''' as 1.0000 and passes the total = 1 test in ValidateAllocation.
    ''' </summary>
    Private Shared Function CalculateTotalAllocation(ByVal allocationList As IDictionary) As Decimal
        Dim dictionaryEnumerator As IDictionaryEnumerator
        dictionaryEnumerator = allocationList.GetEnumerator()
        Dim totalValue As Decimal = 0
        While dictionaryEnumerator.MoveNext()
            totalValue += CDec(dictionaryEnumerator.Value)
        End While
        Return Math.Round(totalValue, 4)
    End Function

    Private Sub UpdateAccountDisplay(ByVal c As Client)
        ' The active client is the money manager, not a managed account, so its updates are
        ' skipped; an account in the omitted table is not pulled back into the grid.
        If Not c Is ClsGlobalConfig.ClientManager.ActiveClient Then
            If _omittedUsersTable.Rows.Find(c.AccountDetails.accountID) Is Nothing Then
                AddUserToSelectedUsers(c, Nothing)
            End If
            ShowAllocationAmount()
        End If
    End Sub

    Private Function GetAllocation(ByVal acct As Client, ByVal allocation As Double?) As Double
        Return GetAllocation(acct.Session.userID, allocation)
    End Function

    ''' <summary>
    ''' Builds a full row for the account and loads it by primary key, updating the existing row
    ''' or adding a new one, so calling this repeatedly for the same account never duplicates
    ''' rows.
    ''' </summary>
    Private Sub AddUserToSelectedUsers(ByVal acct As Client, ByVal allocation As Double?)
        Dim row As DataRow = _usersTable.NewRow
        row(Utilities.Utils._ACCOUNT + USERS_GRID_NAME) = acct.Session.userID
        ' A Nothing allocation lets the GetAllocation overload supply the amount; a value
        ' passed in is a manual edit from the view.
        row("amountusergrid") = GetAllocation(acct, allocation)
        row("selectallusergrid") = selectedUsersList.Contains(acct.AccountDetails.accountID)
        row("accountbalanceusergrid") = acct.PositionTracker.AccountBalance
        row("equityusergrid") = acct.Equity
        If acct.AccountDetails IsNot Nothing Then
            row("commissionusergrid") = acct.AccountDetails.commissionGrName
        End If
        row("logonusergrid") = "-->"

        'When the view is used with another control (e.g Quote ticket etc) the 
        ' the field values might be missing. Therefore we have to add a row
        ' with all values filled in case its missing.
        _usersTable.BeginLoadData()
        ' The True argument accepts the changes, so loaded rows are never left pending in the
        ' table.
        _usersTable.LoadDataRow(row.ItemArray, True)
        _usersTable.EndLoadData()
        Utilities.Utils.LogTableErrors(_usersTable)
    End Sub

    ''' <summary>
    ''' Upserts the account into the omitted table and clears its selection, but leaves its row
    ''' in the users grid; callers remove that row themselves.
    ''' </summary>
    Private Sub RemoveUserFromSelectedUsers(ByVal acct As Client)
        Dim omittedRow As DataRow = _omittedUsersTable.NewRow
        omittedRow(Utilities.Utils._ACCOUNT + OMITTED_USERS_GRID_NAME) = acct.Session.userID
        omittedRow(ClientCtrlPresenter.REMOVE + OMITTED_USERS_GRID_NAME) = "<--"

        _omittedUsersTable.BeginLoadData()
        _omittedUsersTable.LoadDataRow(omittedRow.ItemArray, True)
        _omittedUsersTable.EndLoadData()
        selectedUsersList.Remove(acct.AccountDetails.accountID)
        Utilities.Utils.LogTableErrors(_omittedUsersTable)
    End Sub

    ''' <summary>
    ''' Adds a selected row for an id with no client object, so balance, equity and commission
    ''' stay empty, and the link reads "Delete" instead of an arrow.
    ''' </summary>
    Private Sub AddDummyUserRow(ByVal userId As String)
        Dim row As DataRow = _usersTable.NewRow
        row(Utilities.Utils._ACCOUNT + USERS_GRID_NAME) = userId
        row("amountusergrid") = GetAllocation(userId, Nothing)
        row("selectallusergrid") = True
        row("logonusergrid") = "Delete"

        'When the view is used with another control (e.g Quote ticket etc) the 
        ' the field values might be missing. Therefore we have to add a row
        ' with all values filled in case its missing.
        _usersTable.BeginLoadData()
        _usersTable.LoadDataRow(row.ItemArray, True)
        _usersTable.EndLoadData()
        Utilities.Utils.LogTableErrors(_usersTable)
    End Sub

    ''' <summary>
    ''' A dummy id has no omitted row, so only its selection is cleared.
    ''' </summary>
    Private Sub RemoveDummyRow(ByVal userId As String)
        selectedUsersList.Remove(userId)
        Utilities.Utils.LogTableErrors(_omittedUsersTable)
    End Sub

    Private Sub CleanUpPAMMAllocationGroups()
        ' Only keep LAMM groups when PAMM not enabled.
        For Each groupName In View.GetGroupList()
            If GetAllocationTypeForGroup(groupName) <> Utilities.MoneyManager.AllocationType.lot Then
                ClearAllocationGroup(groupName)
            End If
        Next
    End Sub
    Private Sub SaveAllocations()
        ' The grid is copied first so the saved group holds what is on screen; the copied
        ' dictionary is handed over, so later edits to _accountList do not change it.
        LoadAllocationsToAllocationList()
        SaveAllocationsToGroup(selectedGroup, _accountList.ToDictionary(Function(kvp)
                                                                            Return kvp.Key
                                                                        End Function,
                                                                        Function(kvp)
                                                                            Return kvp.Value
                                                                        End Function), _alloctype, currentLotSize, currentAULotSize, currentAGLotSize)
    End Sub

    ''' <summary>
    ''' The Decimal lot sizes arrive here as Integer, rounding halves to the nearest even number
    ''' (2.5 becomes 2); the new-PAMM group keeps whatever lot sizes it already had.
    ''' </summary>
    Private Shared Sub SaveAllocationsToGroup(ByVal name As String, ByVal allocation As Dictionary(Of String, Decimal), _
                                              ByVal type As Utilities.MoneyManager.AllocationType, _
                                              ByVal lotSizeCurrency As Integer, _
                                              ByVal lotSizeGold As Integer, _
                                              ByVal lotSizeSilver As Integer)
        Dim group = MoneyManagerService.Instance.GetAllocationGroup(name)
        group.Type = type
        group.Allocations = allocation

        ' Only applies to LAMM market order style. PAMM groups do not have LotSizes.
        If name <> My.Resources.Resources.newpammgroup Then
            group.LotSizes = New MoneyManager.LotSizes() With {
                .Currency = lotSizeCurrency,
                .Gold = lotSizeGold,
                .Silver = lotSizeSilver
            }
        End If

        SaveAllocationsToGroup(group)
    End Sub

    Private Shared Sub SaveAllocationsToGroup(ByRef group As MoneyManager.AllocationGroup)
        ' The group is saved before the audit line is written, so an exception from Save
        ' leaves no audit entry.
        group.Save()

        Dim auditMessage = String.Format("Saved allocation group ""{0}"": Type={1}, Allocation={2}",
                                         group.Name, group.Type.ToString, group.ToAllocationString)

        ' Lot sizes are audited only for lot groups, and silver or gold only when the active
        ' client trades them.
        If group.Type = Utilities.MoneyManager.AllocationType.lot Then
            auditMessage += ", Lot Size=" + group.LotSizes.Currency.ToString
            If ClsGlobalConfig.ClientManager.ActiveClient.HasSilver Then
                auditMessage += ", Silver Lot Size=" + group.LotSizes.Silver.ToString
            End If
            If ClsGlobalConfig.ClientManager.ActiveClient.HasGold Then
                auditMessage += ", Gold Lot Size=" + group.LotSizes.Gold.ToString
            End If
        End If

        logger.AddLineToAudit(logger.MessageType.Trade, auditMessage)
    End Sub

    Private Shared Sub ClearAllocationGroup(ByVal groupName As String)
        Dim group = MoneyManagerService.Instance.GetAllocationGroup(groupName)

        ' Clears the group through the service and always writes an audit line after it.
        group.Clear()

        Dim auditMessage = String.Format("Cleared allocation group ""{0}""", groupName)

        logger.AddLineToAudit(logger.MessageType.Trade, auditMessage)
    End Sub

    Private Shared Function MinimumLotSize(ByVal ccy As String) As ULong
        Dim min = Utilities.Utils.MinimumTradeSize(ccy)

        ' A zero minimum from the settings falls back to the default block size, so no minimum
        ' returned here is ever zero.
        If min = 0 Then
            min = Utilities.Utils.DefaultBlockSize
        End If

        Return min
    End Function

    ''' <summary>
    ''' The field is replaced with a new dictionary before filling; if an entry fails to
    ''' convert, the error is logged and _accountList keeps the entries read so far.
    ''' </summary>
    Private Sub LoadAllocationsToAllocationList()
        Try
            Dim accountList = AllocationList()
            Dim enumerator = accountList.GetEnumerator
            _accountList = New Dictionary(Of String, Decimal)
            While enumerator.MoveNext

                _accountList(enumerator.Key) = enumerator.Value
            End While
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' The query is deferred, so each id is looked up in ManagedClients only when the result is
    ''' enumerated.
    ''' </summary>
    Private Shared Function GetSelectedUsers(ByVal selectedUsersList As HashSet(Of String)) As IEnumerable(Of IClient)
        Dim selectedClients = From user In selectedUsersList Select _
            ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients(user)
        Return selectedClients
    End Function
    ''' <summary>
    ''' Clears the selection for every managed client, then selects each key that resolves to a
    ''' client and has a non-zero amount in _accountList; callers pass _accountList itself,
    ''' since amounts are read from it by key.
    ''' </summary>
    Private Sub SelectDeselectUsers(ByVal users As Dictionary(Of String, Decimal))
        If Not IsNothing(ClsGlobalConfig.ClientManager.ActiveClient) Then
            For Each c As Client In ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients.Values
                selectedUsersList.Remove(c.AccountDetails.accountID)
            Next
        End If
        For Each kvp As String In users.Keys
            Dim user = ClsGlobalConfig.ClientManager.GetClient(kvp, False)
            If user IsNot Nothing AndAlso Not _accountList(kvp) = 0 Then
                selectedUsersList.Add(kvp)
            End If
        Next
    End Sub

    Private Sub GroupSelectionChanged(ByVal sender As Object, ByVal e As Views.GroupChangedEventArgs)
        ' Order matters: the group is loaded and the grid rebuilt before zero rows are moved
        ' out and the display mode is chosen.
        ChangeTemplateGroup(e.GetGroupName)
        RemoveUsersWithZeroAllocation()
        SetDisplayMode()
    End Sub

    Private Sub RemoveUsersWithZeroAllocation()
        ' Rows are collected first and removed after the loop, because removing them inside
        ' the For Each over Rows would break the enumeration.
        Dim removeThis As New ArrayList
        Dim sellect As DataRow
        For Each row As DataRow In _usersTable.Rows
            sellect = row
            Dim userId = row(Utilities.Utils._ACCOUNT + USERS_GRID_NAME)
            Dim acct = ClsGlobalConfig.ClientManager.GetClient(userId, False)
            ' Only rows whose id resolves to a client are moved to the omitted table; rows
            ' with no client stay even at zero.
            If CDec(sellect("amountusergrid")) = 0 And Not IsNothing(acct) Then
                removeThis.Add(sellect)
                RemoveUserFromSelectedUsers(acct)
            End If
        Next
        For Each s As DataRow In removeThis
            _usersTable.Rows.Remove(s)
        Next
    End Sub

    ''' <summary>
    ''' Non-lot groups are left alone; for lot groups each size that is set is raised to at
    ''' least its minimum (a currency size of 500 with a minimum of 1000 becomes 1000), and the
    ''' group is saved and audited every time this runs.
    ''' </summary>
    Private Shared Sub SetLotSizes(ByVal groupName As String)
        Dim group = MoneyManagerService.Instance.GetAllocationGroup(groupName)
        If group.Type <> Utilities.MoneyManager.AllocationType.lot Then
            Return
        End If

        If group.LotSizes.Currency IsNot Nothing Then
            group.LotSizes.Currency = Convert.ToInt32(Math.Max(CDec(group.LotSizes.Currency), _
                                                     CDec(MinimumLotSize(""))))
        End If

        If group.LotSizes.Gold IsNot Nothing Then
            group.LotSizes.Gold = Convert.ToInt32(Math.Max(CDec(group.LotSizes.Gold), _
                                                     CDec(MinimumLotSize("XAU/USD"))))
        End If

        If group.LotSizes.Silver IsNot Nothing Then
            group.LotSizes.Silver = Convert.ToInt32(Math.Max(CDec(group.LotSizes.Silver), _
                                                     CDec(MinimumLotSize("XAG/USD"))))
        End If

        'no need to switch pammLot template. lotsizes are account type specific
        SaveAllocationsToGroup(group)
    End Sub

    Private Sub ChangeTemplateGroup(ByVal group As String)
        ' Clearing non-lot groups happens before the new group is read, so a cleared group
        ' loads empty.
        If Not Utilities.Utils.IsPAMMEnabled() Then
            CleanUpPAMMAllocationGroups()
        End If
        _previousLammAccountList = Nothing
        _previousPammAccountList = Nothing

        Dim alloctype As Utilities.MoneyManager.AllocationType

        'Change list template. 
        Dim template = MoneyManagerService.Instance.GetAllocationGroup(group)
        alloctype = template.Type
        ' Both tables are emptied, so the grid holds only rows added again from the new
        ' allocations.
        _usersTable.Clear()
        _omittedUsersTable.Clear()
        ' Lot sizes go to the view whenever a group whose currency size is set is loaded,
        ' including a reload of the same group as Undo does.
        If Not IsNothing(group) Then
            selectedGroup = group
            If MoneyManagerService.Instance.GetAllocationGroup(selectedGroup).LotSizes.Currency IsNot Nothing Then
                ' get correct lot sizes after logon - group lot sizes are not stored in templates
                mmAllocatorView.LotSizeAG = MoneyManagerService.Instance.GetAllocationGroup(selectedGroup).LotSizes.Silver
                mmAllocatorView.LotSizeAU = MoneyManagerService.Instance.GetAllocationGroup(selectedGroup).LotSizes.Gold
                mmAllocatorView.LotSize = MoneyManagerService.Instance.GetAllocationGroup(selectedGroup).LotSizes.Currency
            End If
        End If
        ' The group's stored allocations become the working list, and selection is rebuilt
        ' from them.
        _accountList = template.Allocations
        SelectDeselectUsers(_accountList)

        ' While the flag is set, view events raised by the SelectedAllocationType and
        ' SelectedAllocationMode assignments are ignored.
        _changingType = True
        SetLotSizes(group)
        If alloctype = Utilities.MoneyManager.AllocationType.lot Then
            ' LAMM types are labelled with all types.
            _allocationMode = Utilities.MoneyManager.AllocationMode.PAMM 'False
        Else
            ' PAMM groups are labelled with balance or equity.
            _allocationMode = Utilities.MoneyManager.AllocationMode.LAMM 'True
        End If
        View.SelectedAllocationType = alloctype

        View.SelectedAllocationMode = _allocationMode
        _changingType = False
        ' Mode and field now match, so no snapshot swap happens unless PAMM is disabled and
        ' the mode is forced; the swap then runs with both snapshots cleared and resets every
        ' allocation to zero. SetAllocationMode then applies a default type and recalculates.
        AllocationMode = _allocationMode
        ' Re-applies the group's real type over the default set by SetAllocationMode, using
        ' the stored allocations rather than the grid.
        AllocationTypeChanged(alloctype, True)
        ' The recalculations above marked the view dirty, so a freshly loaded group is reset
        ' to clean.
        View.DoesntNeedSaving()
    End Sub

    Private Sub AllocationTypeChanged(ByVal type As Utilities.MoneyManager.AllocationType, ByVal usesavedallocation As Boolean)
        _alloctype = type
        If _alloctype = Utilities.MoneyManager.AllocationType.percentage OrElse _alloctype = Utilities.MoneyManager.AllocationType.lot Then
            ' When the user switches type, on-screen percentage or lot edits are copied into
            ' _accountList first so the recalculation starts from them.
            If Not usesavedallocation Then
                LoadAllocationsToAllocationList()
            End If
        End If

        If _alloctype = Utilities.MoneyManager.AllocationType.lot Then
            ' Switching to lot raises the group's lot sizes to the minimums and saves the
            ' group.
            SetLotSizes(selectedGroup)
        End If

        RecalculateAllAllocations()

        MarkViewToSave()
    End Sub

    Private Sub PAMMAllocationModeChanged(ByVal sender As Object, ByVal e As Views.PAMMAllocationModeChangedEventArgs)
        ' Ignored while ChangeTemplateGroup is setting the view, which applies the type
        ' itself.
        If Not _changingType Then
            Dim type = e.GetAllocationType()
            AllocationTypeChanged(type, False)
        End If
    End Sub

    Private Sub HandleUndo(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Reloads the selected group from the service, discarding every unsaved edit in the
        ' grid.
        GroupSelectionChanged(Nothing, New Views.GroupChangedEventArgs(selectedGroup))
        View.DoesntNeedSaving()
    End Sub

    Private Sub HandleSave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Save always writes to the currently selected group.
        AllocationsUpdated()
    End Sub

    Private Sub AllocationsUpdated()
        Try
            ' If saving throws, the error is logged and DoesntNeedSaving is skipped, so the
            ' view stays marked as needing a save.
            SaveAllocations()
            RemoveUsersWithZeroAllocation()
            View.DoesntNeedSaving()
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, ex.ToString)
        End Try
    End Sub
    Private Sub SetAllocationMode()
        Try
            View.SelectedAllocationMode = _allocationMode
            ' Each mode starts from its default type, lot or percentage, using saved
            ' allocations; exceptions from that are logged, and the recalculation below
            ' always runs.
            If _allocationMode = Utilities.MoneyManager.AllocationMode.PAMM Then
                AllocationTypeChanged(Utilities.MoneyManager.AllocationType.lot, True)
            Else
                AllocationTypeChanged(Utilities.MoneyManager.AllocationType.percentage, True)
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, ex.ToString)
        End Try
        RecalculateAllAllocations()
    End Sub

    Public Sub Dispose() Implements Views.IPresenter.Dispose
        RemoveHandler ClsGlobalConfig.ClientManager.UpdateUserEvent, AddressOf ProcessUserStatusChangedEvent
        ClsGlobalConfig.AccountInfoModel.UnRegisterForBalanceChanged(Me)
        ClsGlobalConfig.AccountInfoModel.UnRegisterForEnabledUser(Me)
        RemoveHandler ClsGlobalConfig.ClientManager.UpdateAccountEvent, AddressOf UpdateAccountDisplay
    End Sub
    Private Sub AllocationModeChanged(ByVal sender As Object, ByVal e As Views.AllocationModeEventArgs)
        ' Ignored while ChangeTemplateGroup is updating the view.
        If _changingType Then Return
        AllocationMode = e.GetAllocationMode()
        View.NeedsSaving()
    End Sub

    Private Sub LotSizeChanged(ByVal sender As Object, ByVal events As Views.AmountChangedEventArgs)
        ' Only stores the value and marks the view dirty; it reaches the group on save and is
        ' checked by ValidateAllocation.
        currentLotSize = events.GetAmount
        View.NeedsSaving()
    End Sub

    Private Sub GoldLotSizeChanged(ByVal sender As Object, ByVal events As Views.AmountChangedEventArgs)
        currentAULotSize = events.GetAmount
        View.NeedsSaving()
    End Sub

    Private Sub SilverLotSizeChanged(ByVal sender As Object, ByVal events As Views.AmountChangedEventArgs)
        currentAGLotSize = events.GetAmount
        View.NeedsSaving()
    End Sub

    ''' <summary>
    ''' Error messages are a side effect; the result depends only on the total: lot allocations
    ''' pass when the total is non-zero, other types only when the 4-decimal total is exactly 1,
    ''' so 0.5 + 0.4999 fails.
    ''' </summary>
    Private Function ValidateAllocation() As Boolean
        Dim allocations = AllocationList()
        Dim total = CalculateTotalAllocation(allocations)

        If selectedGroup IsNot Nothing AndAlso Not _
            MoneyManagerService.Instance.AreAllUsersInGroupValid(BuildAllocationGroupFromCurrentConfiguration()) Then
            View.SetError(My.Resources.Resources.invalidallocationgroup)
        ElseIf _allocationMode = Utilities.MoneyManager.AllocationMode.PAMM Then
            ' In the PAMM mode, a zero lot size or a zero total sets an error.
            Dim canSave = Not currentLotSize = 0 AndAlso Not total = 0
            If Not canSave Then
                View.SetError("Invalid Allocation, must be greater than zero.")
            End If
        End If

        Return If(_alloctype = Utilities.MoneyManager.AllocationType.lot, total <> 0, total = 1)
    End Function

    Private Sub SetDisplayMode()
        ' View-only takes priority over limited display, which takes priority over full
        ' display.
        If IsViewOnly() Then
            View.SetViewOnlyDisplay()
        ElseIf _limiteddisplay Then
            View.SetLimitedDisplay()
        Else
            View.SetFullDisplay()
        End If
    End Sub

    Private Function IsViewOnly() As Boolean
        ' With limited display only the two new-group templates are editable; before any
        ' group is loaded the display is view-only.
        Return _limiteddisplay AndAlso Not (String.Equals(selectedGroup, My.Resources.Resources.newpammgroup) OrElse String.Equals(selectedGroup, My.Resources.Resources.newlammGroup))
    End Function

    Private Shared Function GetAllocationTypeForGroup(ByVal groupName As String) As Utilities.MoneyManager.AllocationType
        ' Reads the type from the group the service returns for the name.
        Dim group = MoneyManagerService.Instance.GetAllocationGroup(groupName)
        Return group.Type
    End Function
End Class
