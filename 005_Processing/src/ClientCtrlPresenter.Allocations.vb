''' <summary>
''' The allocation arithmetic of the money manager's allocator: amounts kept per account id in
''' _accountList, worked out again from balances or equity for those types, and shown row by row.
''' </summary>
Partial Public Class ClientCtrlPresenter

    ''' <summary>
    ''' A value passed in is a manual edit and is taken as it is; otherwise the account's amount in
    ''' _accountList is used, or 0 when it has none.
    ''' </summary>
    Private Function GetAllocation(ByVal userId As String, ByVal allocation As Double?) As Double
        If allocation.HasValue Then Return allocation.Value
        If _accountList.ContainsKey(userId) Then Return Convert.ToDouble(_accountList(userId))
        Return 0
    End Function

    ''' <summary>
    ''' Balance and equity allocations are worked out again for the listed and selected accounts;
    ''' other types keep the amounts in _accountList. Every listed account, and every managed client
    ''' of the active client that is not among the omitted ones (at 0 when unlisted, so that a group
    ''' change moves it to the omitted list), is then loaded into the users grid, an id with no client
    ''' as a dummy row.
    ''' </summary>
    Private Sub RecalculateAllAllocations()
        If _alloctype = Utilities.MoneyManager.AllocationType.Balance OrElse _alloctype = Utilities.MoneyManager.AllocationType.Equity Then
            Dim clients = GetListOfClientsFromIds(_accountList.Keys.Union(selectedUsersList).ToList())
            Dim allocations = If(_alloctype = Utilities.MoneyManager.AllocationType.Balance, CalculateAllocationsByBalance(clients), CalculateAllocationsByEquity(clients))
            For Each kvp In allocations
                _accountList(kvp.Key.AccountDetails.accountID) = kvp.Value
            Next
        End If
        Dim managed = ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients.Keys.Where(Function(id) _omittedUsersTable.Rows.Find(id) Is Nothing)
        For Each id As String In _accountList.Keys.Union(managed).ToList()
            Dim acct = ClsGlobalConfig.ClientManager.GetClient(id, False)
            If acct Is Nothing Then
                AddDummyUserRow(id)
            Else
                AddUserToSelectedUsers(acct, Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The selected group as the view shows it now: its type and the amounts in the users grid.
    ''' </summary>
    Private Function BuildAllocationGroupFromCurrentConfiguration() As MoneyManager.AllocationGroup
        Dim group As New MoneyManager.AllocationGroup(selectedGroup)
        group.Type = _alloctype
        group.Allocations = AllocationList().Cast(Of DictionaryEntry).ToDictionary(Function(e) CStr(e.Key), Function(e) CDec(e.Value))
        Return group
    End Function

End Class
