Imports TradeBaseClasses
Imports Foundation
Imports Utilities
Imports Views
''' <summary>
''' Keeps the logged-in user's client objects: top-level clients in _clients keyed by user id, with
''' a client selector or money manager holding further accounts in its ManagedClients. A routed user
''' switch runs through SwitchUsers, OnquickFixRoutedUserLogOff, LoginNewUser,
''' QuickFixRoutedUserLogOn and NewClientSelected, with _newUser and _previousClient carrying state
''' between these steps. Engine callbacks wired in the constructor may arrive on other threads. They
''' are re-invoked on the UI thread through ClsGlobalConfig.DelegateForm before they touch clients
''' or raise events.
''' </summary>
Public Class ClientManager

    ''' <summary>
    ''' Counts switches to non-selector users. It is incremented in LoginNewUser just before a
    ''' routed session is opened.
    ''' </summary>
    Public Shared clientSwitches As Integer
    Public Shared AllAvailableCurrencies As New ArrayList
    Private _activeClient As Client
    ''' <summary>
    ''' Top-level clients only, keyed by user id. Accounts under a client selector or money manager
    ''' live in that client's ManagedClients, so lookups must go through GetClient or
    ''' GetLocalClientsInParty to see them.
    ''' </summary>
    Private _clients As New Dictionary(Of String, Client)
    ''' <summary>
    ''' Taken from ClsGlobalConfig.QuickFixEngine in the constructor, so that engine must exist
    ''' before this class is created.
    ''' </summary>
    Private ReadOnly _qfe As QuickFixEngine
    Private _moneyManagerClient As MoneyManagerClient
    Private _clientSelector As ClientSelector
    ''' <summary>
    ''' The position, user and account events are raised through the Send methods near the end of
    ''' the class, because VB only lets the declaring class raise its own events.
    ''' </summary>
    Public Event SwitchingUserEvent(ByVal newuser As String)
    Public Event NewUserLoggedOnEvent()
    Public Event UpdatedPositionEvent(ByRef pos As positionItem, ByVal c As Client)
    Public Event UpdatedPositionAmountEvent(ByVal pos As positionItem, ByVal c As Client)
    Public Event UpdateUserEvent(ByVal c As Client)
    Public Event UpdateAccountEvent(ByVal c As Client)
    Public Event CommissionUpdateEvent(ByVal currency As String, ByVal tradeId As String, ByVal lastshares As Double, ByVal tradedate As Date, ByVal text As String, _
        ByVal commissiontype As QuickFixEngineConstants.TempCommissionType)
    Public Event SellOutEvent(ByVal userid As String)

    ''' <summary>
    ''' At logout time called to remove everything.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearClients()
        ' Only the references are dropped here; ActiveClient and PreviousClient keep their values.
        _clients.Clear()
        ClientSelector = Nothing
        MoneyManagerClient = Nothing
    End Sub

    ''' <summary>
    ''' Parses a stored "userid=value;userid=value" string and adds a 0 entry for every managed
    ''' account of the active client that is missing from it. For example, "A=2;B=1" with managed
    ''' accounts A, B and C gives A=2, B=1, C=0. ActiveClient must be set.
    ''' </summary>
    Public Function GetSavedAllocation(ByVal allocations As String) As Dictionary(Of String, Double)
        Dim allocationlist = Utils.SplitAllocations(allocations)
        Dim userid As String
        For Each userid In ActiveClient.ManagedClients.Keys
            If Not allocationlist.ContainsKey(userid) Then allocationlist(userid) = 0.0
        Next
        Return allocationlist
    End Function

    ''' <summary>
    ''' Changes bo in place. Allocations is rewritten whenever the group has parsable entries, and
    ''' Size is reset only on the lot-count path. The group's stored allocation may also lose
    ''' entries for accounts that GetClient cannot find.
    ''' </summary>
    Public Sub SetAllocationString(ByVal allocationgroup As String, ByVal bo As BaseOrderType)
        'allocation string depending is different for each type of pricing. It is always in the format userid=value; userid=value; etc
        'Depending on account type we write out the values different. We calculate the allocation to make sure it is as expected even if user
        'changes the values in the grids since submitting. Calculation is different for each pricing type
        Dim type As MoneyManager.AllocationType = MoneyManager.AllocationType.Undefined
        Dim newallocation As String
        Dim disabledaccounts As New ArrayList
        Dim group As AllocationGroupPropertySpecification = Utils.GetAllocationGroup(allocationgroup)
        Dim typeString = WhiteLabelSupport.WhiteLabelString(group.type)
        Dim total As ULong            'total amount allocated to all the accounts

        ' The group's type text is matched against enum names. Any other text leaves the type
        ' Undefined, which is handled with the percentage types below and treats each grid value
        ' as the fraction of the order size itself.
        If typeString = MoneyManager.AllocationType.Percentage_Of_Balance.ToString Then
            type = MoneyManager.AllocationType.Percentage_Of_Balance
        ElseIf typeString = MoneyManager.AllocationType.Percentage_Of_Equity.ToString Then
            type = MoneyManager.AllocationType.Percentage_Of_Equity
        ElseIf typeString = MoneyManager.AllocationType.Additional_Open_Orders.ToString Then
            type = MoneyManager.AllocationType.Additional_Open_Orders
        End If

        Dim allocationperuser = WhiteLabelSupport.WhiteLabelString(group.allocation) 'actually here a list of userid=alloc

        If allocationperuser = String.Empty Then bo.Allocations = String.Empty

        Dim allocationlist = Utils.SplitAllocations(allocationperuser)
        Dim accountvalues As New List(Of Client)
        ' An allocation with no parsable entries is copied through unchanged, and the order size
        ' is not touched.
        If allocationlist.Count < 1 Then
            bo.Allocations = allocationperuser
            Exit Sub
        End If
        ' The account with the largest balance, or the largest AccountValue for the other types,
        ' later absorbs the rounding remainder. When values are equal, the first account met keeps
        ' the place.
        Dim maximumValueClient As Client = Nothing
        For Each userid In allocationlist.Keys        'go through each user in grid. Only include accounts where there is a positive amount entered.
            ' Entries of zero or less are skipped entirely, so they neither count as disabled nor
            ' receive any share.
            If allocationlist.Item(userid) <= 0 Then Continue For
            ' The lookup passes makeactive False so the active client does not change while
            ' scanning. Nothing means the id is unknown here, and the entry goes to the disabled
            ' list.
            Dim singleclient = GetClient(userid, False)
            If singleclient IsNot Nothing Then
                If type = MoneyManager.AllocationType.Percentage_Of_Balance Then
                    ' Accounts with no positive balance (or value) are left out of the split.
                    ' Unlike unknown ids, they stay in the stored group allocation.
                    If singleclient.PositionTracker.AccountBalance > 0 Then
                        accountvalues.Add(singleclient)
                        If maximumValueClient Is Nothing OrElse singleclient.PositionTracker.AccountBalance > maximumValueClient.PositionTracker.AccountBalance Then
                            maximumValueClient = singleclient
                        End If
                    End If

                Else
                    If singleclient.PositionTracker.AccountValue > 0 Then
                        accountvalues.Add(singleclient)
                        If maximumValueClient Is Nothing OrElse singleclient.PositionTracker.AccountValue > maximumValueClient.PositionTracker.AccountValue Then
                            maximumValueClient = singleclient
                        End If
                    End If

                End If
            Else
                ' The entry is rebuilt as "id=value" with the "#.####" format so
                ' RemoveDisabledAccounts can find the same text in the stored string. A value
                ' stored in a different form will not match.
                disabledaccounts.Add(userid & "=" & Format(allocationlist.Item(userid), "#.####"))
            End If
        Next

        ' Only the stored group allocation is rewritten. allocationlist and allocationperuser
        ' still hold the removed ids.
        RemoveDisabledAccounts(disabledaccounts, allocationperuser, group.allocation)

        ' The percentage paths convert each account's fraction into an amount of bo.Size. The
        ' remaining type holds lot counts and goes to the Else branch.
        If type = MoneyManager.AllocationType.Percentage_Of_Balance OrElse type = MoneyManager.AllocationType.Percentage_Of_Equity OrElse type = MoneyManager.AllocationType.Undefined Then
            Dim totalvalues = Client.TotalBalanceOrEquityUsers(accountvalues, type) 'total net balance/equity of all users

            Dim dict As New Dictionary(Of Client, ULong)
            Dim findings As Nullable(Of Double)
            ' Each share is the fraction times the order size, converted with CType, which rounds
            ' to the nearest whole unit. For an Undefined group with A=0.25 and B=0.75 on a 100000
            ' order, this gives A=25000 and B=75000. An account whose fraction has no value gets
            ' no dictionary entry.
            For Each user In accountvalues
                If type = MoneyManager.AllocationType.Undefined Then
                    findings = allocationlist(user.AccountDetails.accountID)
                Else
                    findings = ActiveClient.GetPercentOfBalanceOrEquity(user, totalvalues, True, type)
                End If
                If findings.HasValue Then
                    dict(user) = CType(findings.Value * bo.Size, ULong)
                End If
            Next
            ' Rounding can leave the total a few units away from bo.Size, so the difference is
            ' moved onto the largest account before the string is built.
            AdjustAllocationForRounding(bo, dict, maximumValueClient)
            newallocation = TurnUsersAndAllocationsIntoString(accountvalues, dict)
        Else
            newallocation = String.Empty

            'no calculation of values needed
            Dim lotsize = CULng(GetLotSize(group, bo.CurrencyPair))
            Dim newtotal As ULong
            For Each id In allocationlist.Keys
                If allocationlist(id) > 0 AndAlso GetClient(id, False) IsNot Nothing Then
                    If newallocation <> String.Empty Then newallocation &= ";"
                    ' CType rounds a fractional lot count to the nearest whole lot before
                    ' multiplying.
                    newtotal = CType(allocationlist(id), ULong) * lotsize
                    total += newtotal
                    newallocation &= id & "=" & newtotal
                End If
            Next
            bo.Size = total
        End If
        ' Both branches end here, so Allocations is replaced whenever the group had at least one
        ' parsable entry.
        bo.Allocations = newallocation

    End Sub
    ''' <summary>
    ''' Sums the per-account amounts and, when they differ from the order size, adds the signed
    ''' difference to the chosen account. Three accounts at 33333 on a 100000 order sum to 99999, so
    ''' the largest gets 33334. With no chosen account, the amounts stay as computed.
    ''' </summary>
    Private Sub AdjustAllocationForRounding(ByVal baseOrder As BaseOrderType, ByRef alloc As Dictionary(Of Client, ULong), ByVal highestbalanceorequity As Client)
        'makes sure that the total allocated exactly equals the trade amount, it increases or decreases the highest balance/equity
        Dim total As Long = 0
        For Each v In alloc.Values
            total += v
        Next
        If total <> baseOrder.Size AndAlso highestbalanceorequity IsNot Nothing Then
            Try
                Dim newval = CDbl(alloc(highestbalanceorequity) + (baseOrder.Size - total))
                alloc(highestbalanceorequity) = CType(newval, ULong)
            Catch ex As Exception
                logger.AddLine(logger.MessageType.Error, "overflow (probably) resulting from adding " & alloc(highestbalanceorequity) & ", " & baseOrder.Size & ", " & total)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Takes a list of clients and their corresponding allocations and chews it out into a semi-colon separated string of userid=allocation pairs
    ''' </summary>
    ''' <param name="usableaccountlist"></param>
    ''' <param name="allocation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TurnUsersAndAllocationsIntoString(ByVal usableaccountlist As IEnumerable(Of Client), ByVal allocation As IDictionary(Of Client, ULong)) As String
        ' Follows the order of usableaccountlist and leaves out accounts whose amount is zero
        ' or that have no key in allocation.
        Dim answer = ""
        For Each u In usableaccountlist
            If Not allocation.ContainsKey(u) OrElse allocation(u) = 0 Then Continue For
            If answer <> String.Empty Then answer &= ";"
            answer &= u.AccountDetails.accountID & "=" & CStr(allocation(u))
        Next
        Return answer
    End Function

    ''' <summary>
    ''' Gold and silver pairs read their own lot-size settings, and every other pair reads the
    ''' general one. A setting that fails to parse makes TryParse set di to 0, and a 0 falls back to
    ''' Utils.DefaultBlockSize. So an unset or unreadable setting always yields the default.
    ''' </summary>
    Public Shared Function GetLotSize(ByVal grp As AllocationGroupPropertySpecification, ByVal ccy As String) As Double
        Dim di As Double = Utils.DefaultBlockSize
        Select Case ccy
            Case "XAG/USD"
                Double.TryParse(WhiteLabelSupport.WhiteLabelString(grp.lotsizeAG), di)
            Case "XAU/USD"
                Double.TryParse(WhiteLabelSupport.WhiteLabelString(grp.lotsizeAU), di)
            Case Else
                Double.TryParse(WhiteLabelSupport.WhiteLabelString(grp.lotsize), di)
        End Select

        'if permissions not set in database
        If di = 0 Then
            di = Utils.DefaultBlockSize
        End If
        Return di
    End Function

    ''' <summary>
    ''' If the user is not enabled, or allowed as defined by impersonation, we remove it from the list of accounts allocations for this allocation group.
    ''' </summary>
    ''' <param name="disabledaccounts"></param>
    ''' <remarks></remarks>
    Public Sub RemoveDisabledAccounts(ByVal disabledaccounts As ArrayList, ByVal allocation As String, ByVal groupalloc As WhiteLabelSupport.WhiteLabelItem)
        ' Each entry that equals a disabled "id=value" text is removed from the string, and any
        ' doubled separator is collapsed. For example, "A=2;B=3;C=1" with "B=3" disabled becomes
        ' "A=2;C=1". Because allocation is passed ByVal, only the stored group value
        ' changes, not the caller's string.
        If disabledaccounts.Count > 0 Then
            Dim user As String
            Dim entries As New List(Of String)(allocation.Split(";"c))
            For Each user In disabledaccounts
                entries.RemoveAll(Function(e) e.Trim = user)
            Next
            allocation = String.Join(";", entries.ToArray)
            allocation = allocation.Replace(";;", ";")
            WhiteLabelSupport.WhiteLabelString(groupalloc) = allocation
        End If
    End Sub

    ''' <summary>
    ''' Takes the highest account's share and subtracts the amount by which all shares together
    ''' exceed 1, rounded to four places. A total of 1.0123 with a highest share of 0.5 gives
    ''' 0.4877, and a total below 1 raises the share instead. Returns Nothing when no share could be
    ''' computed for that account.
    ''' </summary>
    Public Function GetAdjustedAllocation(ByVal highestbalance As Client, ByVal totalalloc As Double, ByVal totalbalanceorequity As Double, ByVal alloctype As MoneyManager.AllocationType) As Nullable(Of Double)

        Dim change = totalalloc - 1
        Dim valueToAdjust = ActiveClient.GetPercentOfBalanceOrEquity(highestbalance, totalbalanceorequity, True, alloctype)
        'highest balance will be allocated the left over value when taking off the total allocation
        If valueToAdjust.HasValue Then
            Dim adjval = Math.Round(change, 4)
            Return valueToAdjust - adjval
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Disables the connection and flags it to abort. The client dictionary is left for
    ''' ClearClients.
    ''' </summary>
    Public Sub RemoveAllClients()
        ClsGlobalConfig.Connection.Disable()
        ClsGlobalConfig.Connection.Abort = True
    End Sub

    ''' <summary>
    ''' Target user id for the switch in progress. SwitchUsers sets it, and it is replaced with the
    ''' client selector's id when a switch fails or is redirected.
    ''' </summary>
    Private _newUser As String   'user id of new client to be switched to

    ''' <summary>
    ''' Holds the client that was active before a switch, so QuickFixRoutedUserLogOn can restore it
    ''' on failure and NewClientSelected can update a previous subuser.
    ''' </summary>
    Private _previousClient As Client

    ''' <summary>
    ''' Only called when the active client is logged in in a routed session
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoginNewUser()
        ' When cancelling selector window. User id passed will be a money-manager, no guarentee that it is
        Dim newClient As Client = GetClient(_newUser, False)
        ' Captured before anything changes, so a failed routed logon can return to this client.
        _previousClient = ActiveClient
        ' A client selector needs no routed session, so it is made active and finished at once.
        ' Any other user gets a routed session, and the switch completes in
        ' QuickFixRoutedUserLogOn when the engine reports the logon.
        If TypeOf newClient Is ClientSelector Then
            ChangeActiveUser()
            NewClientSelected(True)
        Else
            clientSwitches += 1
            newClient.UserLevel = Client.UserLevelType.Subuser
            _qfe.OpenRoutedUserSession(_newUser)
        End If
    End Sub
    ''' <summary>
    ''' Looks up _newUser with makeactive True, which runs the ActiveClient setter and so also
    ''' updates the home currency and the connection's session.
    ''' </summary>
    Private Sub ChangeActiveUser()
        GetClient(_newUser, True)
    End Sub

    ''' <summary>
    ''' Does what it says on the tin
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SwitchUsers(ByVal newUser As String)
        ' Order matters here. The target is stored first because the logoff handler reads
        ' _newUser. Positions and subscriptions are cleared, and SwitchingUserEvent is raised,
        ' before any session is closed.
        _newUser = newUser
        ClsGlobalConfig.InstrumentModelManager.OnLogOff()

        ClearPositions(True)
        ClsGlobalConfig.InstrumentModelManager.UnsubscribeToAllCurrencies()
        RaiseEvent SwitchingUserEvent(_newUser)

        ' Subusers and login-as-user sessions close their routed session here, and LoginNewUser is
        ' then reached through OnquickFixRoutedUserLogOff, which the constructor wires to the
        ' engine's logoff event. Other users go straight to that handler with the client
        ' selector's credentials, so a client selector must exist on this path.
        If (Me.ActiveClient.UserLevel = Client.UserLevelType.Subuser OrElse Me.ActiveClient.UserType = UserType.Login_As_User) Then
            ClsGlobalConfig.QuickFixEngine.CloseRoutedUserSession(ActiveClient.Session.userID)
        Else
            OnquickFixRoutedUserLogOff(_clientSelector.Session.userID, _clientSelector.Session.sessionTicket)
        End If
    End Sub

    ''' <summary>
    ''' Occurs when fix receives a commission update from OTC engine
    ''' </summary>
    ''' <param name="currency"></param>
    ''' <param name="tradeId"></param>
    ''' <param name="lastshares"></param>
    ''' <param name="tradedate"></param>
    ''' <param name="text"></param>
    ''' <param name="commissiontype">temp variable for indicating if commission amount is debited or credited</param>
    ''' <remarks></remarks>
    Public Sub ReceivedCommissionUpdate(ByVal userid As String, ByVal currency As String, ByVal tradeId As String, ByVal lastshares As Double, ByVal tradedate As Date, ByVal text As String, _
        ByVal commissiontype As QuickFixEngineConstants.TempCommissionType)
        ' Invoke re-enters this method on the DelegateForm's thread and waits for it to finish.
        ' This means the event reaches listeners on the UI thread whenever a DelegateForm is set.
        ' The userid is not passed on in the event.
        If Not ClsGlobalConfig.DelegateForm Is Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New ReceivedCommissionUpdateDelegate(AddressOf ReceivedCommissionUpdate)
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {userid, currency, tradeId, lastshares, tradedate, text, commissiontype})

        Else
            RaiseEvent CommissionUpdateEvent(currency, tradeId, lastshares, tradedate, text, commissiontype)
        End If
    End Sub

    ''' <summary>
    ''' Dispatches a collateral report by quantity type. Fee and commission kinds go through
    ''' ReceivedCommissionUpdateFromFix as a balance or a debit entry, which also subtracts qty from
    ''' each account in the party. Realised profit, transfers and compensated trades add qty to each
    ''' local account in the party. The empty cases ignore their types.
    ''' </summary>
    Private Sub ProcessCollateralReport(ByVal partyId As String, ByVal ccy As String, ByVal tradeid As String, ByVal qtytype As CollateralQtyType, ByVal qty As Double, ByVal endcash As Decimal, _
             ByVal tradedate As Date)

        Dim client As Client
        Select Case qtytype
            Case CollateralQtyType.ManualCommissionOrFees
                ReceivedCommissionUpdateFromFix(partyId, ccy, tradeid, qty, tradedate, Nothing, QuickFixEngineConstants.TempCommissionType.Balance, endcash)
            Case CollateralQtyType.ManualRealisedBalanceCommissionsOrFees
            Case CollateralQtyType.CompensatedTrade _
                , CollateralQtyType.RealisedPL, CollateralQtyType.BalanceAdjustmentOrTransfer
                For Each client In GetLocalClientsInParty(partyId)
                    ActiveClient.ProcessBalanceUpdate(qty, client)
                Next

            Case CollateralQtyType.Rollover
            Case CollateralQtyType.ManualOutrightCommissionsOrFees
                ReceivedCommissionUpdateFromFix(partyId, ccy, tradeid, qty, tradedate, Nothing, QuickFixEngineConstants.TempCommissionType.Debit, endcash)
        End Select

    End Sub

    ''' <summary>
    ''' Refreshes a party after the engine reports that its details changed. It asks the web service
    ''' for the account and user details of every local account in that party, then asks the engine
    ''' for collateral so that balances follow. An empty party id means the active client's party.
    ''' </summary>
    Private Sub ReceivedAccountUpdated(ByVal partyId As String)
        If String.IsNullOrEmpty(partyId) Then partyId = ActiveClient.UserDetails.partyID

        Dim retailreq As New retailAccountsRequest
        retailreq.requestedUserID = (From c In GetLocalClientsInParty(partyId) Select c.Session.userID).ToArray
        retailreq.dataType = Utils.GetRetailAccountsRequestDataType(CShort(Utils.ACCOUNTDETAILS_DATA Or Utils.USERDETAILS_DATA))
        ClsGlobalConfig.Connection.MakeWebRequest(Utilities.WebRequests.retailAccounts, retailreq)

        'get balances
        _qfe.MakeCollateralRequest(partyId)


    End Sub
    ''' <summary>
    ''' Raises the commission event with the party id in the userid slot, then subtracts lastshares
    ''' from the balance of each local account in the party; a commission of 12.5 calls
    ''' ProcessBalanceUpdate with -12.5. The party id falls back to the active client's only after
    ''' the event has been raised.
    ''' </summary>
    Public Sub ReceivedCommissionUpdateFromFix(ByVal partyid As String, ByVal currency As String, ByVal tradeId As String, ByVal lastshares As Double, ByVal tradedate As Date, ByVal text As String, _
        ByVal commissiontype As QuickFixEngineConstants.TempCommissionType, ByVal endbalance As Decimal)
        ReceivedCommissionUpdate(partyid, currency, tradeId, lastshares, tradedate, text, commissiontype)
        If String.IsNullOrEmpty(partyid) Then partyid = ActiveClient.UserDetails.partyID
        For Each c In GetLocalClientsInParty(partyid)
            ActiveClient.ProcessBalanceUpdate(-lastshares, c)
        Next
    End Sub

    Private Delegate Sub ReceivedPartyDetailsDel(ByVal partyid As String, ByVal type As PartyDetailsType)
    ''' <summary>
    ''' Handles a party-details notice on the UI thread. An inactive party has all its local
    ''' accounts disabled, with a message shown only when it is the active client's party.
    ''' Updateuser refreshes the party's data, Sellout shows a message and raises SellOutEvent, and
    ''' DeleteOrders raises SellOutEvent without a message. The margin and stop-out kinds are
    ''' ignored.
    ''' </summary>
    Private Sub ReceivedPartyDetails(ByVal partyid As String, ByVal type As PartyDetailsType)
        Dim m As String = My.Resources.Resources.marginalert
        If Not ClsGlobalConfig.DelegateForm Is Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New ReceivedPartyDetailsDel(AddressOf ReceivedPartyDetails)
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {partyid, type})
        Else
            Select Case type
                Case PartyDetailsType.Inactiveuser
                    DisableUsersInParty(partyid)
                    If partyid.Equals(ActiveClient.UserDetails.partyID) Then
                        Connection.ShowAccountEnabledStateMessage(False)
                    End If
                Case PartyDetailsType.Updateuser
                    ReceivedAccountUpdated(partyid)
                Case PartyDetailsType.Rollover
                    Rollover()
                Case PartyDetailsType.Sellout
                    Dim mes As String = My.Resources.Resources.sellout
                    Dim frm As New frmMessage(m, mes, MsgBoxStyle.Information)
                    frm.Show()
                    RaiseEvent SellOutEvent(partyid)
                Case PartyDetailsType.DeleteOrders
                    RaiseEvent SellOutEvent(partyid)
                Case PartyDetailsType.RemoveMarginCall
                Case PartyDetailsType.RemoveStopOutAlert
                Case PartyDetailsType.StopOutAlert
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Occurs when fix informs or receives notification that a rollover has or is about to occur
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Rollover()
        ' Positions are cleared on the client without its grids, then through GridManager. Only
        ' after that are balances requested again and a fresh position snapshot asked for.
        ActiveClient.ClearPositions(False)
        ClsGlobalConfig.GridManager.ClearPositions()

        Dim req As New retailAccountsRequest
        ' A login-as-user session leaves the requested ids as Nothing instead of naming its own
        ' user id.
        If ActiveClient.UserType = UserType.Login_As_User Then
            req.requestedUserID = Nothing
        Else
            req.requestedUserID = New String() {ActiveClient.Session.userID}
        End If
        req.dataType = Utils.GetRetailAccountsRequestDataType(Utils.BALANCEINFO_DATA)
        ClsGlobalConfig.Connection.MakeWebRequest(Utilities.WebRequests.retailAccounts, req)

        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.TradePanesShowTickets) Then
            ' The trade display is cleared only when the TradePanesShowTickets setting is on.
            ClsGlobalConfig.TradeDisplayManager.ClearDisplay(True)
        End If

        ClsGlobalConfig.QuickFixEngine.RequestSnapshotOnlyForPositionNotifications()
    End Sub

    Private Sub DisableUsersInParty(ByVal userid As String)
        ' The parameter is a party id, and every local account whose user or account details carry
        ' it is disabled.
        For Each u In GetLocalClientsInParty(userid)
            u.ProcessEnableUser(False)
        Next
    End Sub

    ''' <summary>
    ''' Occurs when the quickfix receives position updates from the server
    ''' </summary>
    ''' <param name="symbol"></param>
    ''' <param name="amt"></param>
    ''' <remarks></remarks>
    Public Sub ReceivedPositionUpdate(ByVal userid As String, ByVal symbol As String, ByVal amt As Double, ByVal realized As Double, ByVal marginReq As Double, ByVal vwap As Decimal _
                                      , ByVal realizedPLHome As Double, ByVal unrealizedPL As Double, ByVal unrealizedPLHome As Double, ByVal positionId As String, ByVal isanexecution As Boolean)
        'we only have to process them if we can see the position at the moment. So we check whether the user about which the position update occurs and the active user are the same.
        'If both are the same but we are in the client selector, we should also absolutely not process it. 
        'If both are the same but we are a subuser and in impersonation mode we also don't want to process them.
        'note the impersonation might change after fix connected position updates have been received. So the things we keep track of depend on what is shown at the moment.

        If ClientManager.ShouldBeReceivingPositionUpdatesFor(userid) = False Then Exit Sub

        ' The visibility check above runs before marshalling, so updates for accounts that are not
        ' on screen never cost a call to the UI thread.
        If Not ClsGlobalConfig.DelegateForm Is Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New ReceivedPositionUpdateDelegate(AddressOf ReceivedPositionUpdate)
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {userid, symbol, amt, realized, marginReq, vwap, realizedPLHome, unrealizedPL, unrealizedPLHome, positionId, isanexecution})

        Else
            ' The position is added to the active client whichever user id it came for, and then
            ' the position count shown is refreshed.
            ActiveClient.AddPosition(userid, symbol, vwap, amt, marginReq, realized, realizedPLHome, unrealizedPL, unrealizedPLHome, positionId, isanexecution)
            ClsGlobalConfig.GridManager.ShowNumberOfPositions()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the active client's account id equals userId, when the active client is
    ''' a login-as-user session, which accepts updates for any id, or when it is a money manager and
    ''' userId one of its managed accounts (whose positions it adds up). It reads the shared
    ''' ClsGlobalConfig.ClientManager instance, not a caller's instance.
    ''' </summary>
    Public Shared Function ShouldBeReceivingPositionUpdatesFor(ByRef userId As String) As Boolean

        If ClsGlobalConfig.ClientManager.ActiveClient IsNot Nothing _
            AndAlso ((ClsGlobalConfig.ClientManager.ActiveClient.AccountDetails IsNot Nothing _
            AndAlso ClsGlobalConfig.ClientManager.ActiveClient.AccountDetails.accountID.Equals(userId)) _
            OrElse ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.Login_As_User _
            OrElse (TypeOf ClsGlobalConfig.ClientManager.ActiveClient Is MoneyManagerClient AndAlso ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients.ContainsKey(userId))) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Will receive the properties from the server, after a user has logged on the server will automatically send down the properties.
    ''' </summary>
    ''' <param name="properties">List of properties to set, if nothing then will have to be called anyway after a user has logged on in order to actually set the hub used</param>
    ''' <remarks></remarks>
    Private Sub ReceivedUserProperties(ByVal properties As Dictionary(Of String, String), ByVal islast As Boolean, ByVal username As String)
        ' Properties may arrive in several batches. Each batch is stored under username, and only
        ' the batch with islast set triggers processing.
        If properties IsNot Nothing Then
            For Each key In properties.Keys
                WhiteLabelSupport.SetUserProperty(key, properties.Item(key), False, username)
            Next
        End If

        If islast Then
            ClsGlobalConfig.ProcessUserProperties(username)

            ' An empty username means the logged-in user's own properties, and only then are hub
            ' minimums requested here. During a switch, QuickFixRoutedUserLogOn requests them
            ' instead.
            If String.IsNullOrEmpty(username) Then GetHubMinimum()

            'When logging in the properties will be reset as well. At this point use the branding properties as has been set as it was logging in. Branding properties take presedence
            'after the user logged in 
            If (ClsGlobalConfig.LotDisplayMode = LotMode.LotWithConversion AndAlso WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.CONVERTED_AMOUNT_TO_LOTS) = False) Then
                ' Default amounts are divided by their trade increments once. Setting
                ' ConvertedLots afterwards stops a later batch or login from dividing them again.
                ConvertDefaultAmountsToLots(WhiteLabelSupport.DataBaseItem.DEFAULT_TRADE_SIZE, Utils.TradeAmountIncrement(""))
                ConvertDefaultAmountsToLots(WhiteLabelSupport.DataBaseItem.DEFAULT_TRADE_SIZE_AG, Utils.TradeAmountIncrement("XAG"))
                ConvertDefaultAmountsToLots(WhiteLabelSupport.DataBaseItem.DEFAULT_TRADE_SIZE_AU, Utils.TradeAmountIncrement("XAU"))
                WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.CONVERTED_AMOUNT_TO_LOTS) = True
            End If


        End If
    End Sub

    Public Sub GetHubMinimum()
        ' Removing the handler before adding it keeps a single subscription, so repeated calls do
        ' not stack duplicate handlers. RemoveHandler does nothing when the handler is not
        ' attached.
        RemoveHandler RetailWrapper.wGetHubMinAmountsEvent, AddressOf OnMinTradeRequestCompleted
        AddHandler RetailWrapper.wGetHubMinAmountsEvent, AddressOf OnMinTradeRequestCompleted
        ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.getHubMinAmounts, Nothing)
    End Sub

    'Get the key to the properties bag for the active client
    Public Function GetPropertiesKey() As String
        ' The super user's properties use the empty key, and every other client uses its session
        ' user id. SetMinimumTradeAmounts reads its setting with this key.
        If Me.ActiveClient Is Me.SuperUser Then
            Return ""
        Else
            Return Me.ActiveClient.Session.userID

        End If
    End Function

    Public Delegate Sub RoutedUserLogOnHandler(ByVal userName As String, ByVal sessionTickedId As String)
    ''' <summary>
    ''' Only called when the active client is logged in in a routed session
    ''' </summary>
    ''' <param name="userName"></param>
    ''' <param name="sessionTickedId"></param>
    ''' <remarks></remarks>
    Private Sub QuickFixRoutedUserLogOn(ByVal userName As String, ByVal sessionTickedId As String)
        Try
            If Not ClsGlobalConfig.DelegateForm Is Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
                Dim d As New RoutedUserLogOnHandler(AddressOf QuickFixRoutedUserLogOn)
                ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {userName, sessionTickedId})
            Else
                ' A session ticket containing a space is an error text, not a ticket. It is shown
                ' to the user, the previous client is restored, and LoginNewUser runs again toward
                ' the client selector, which completes without a routed session.
                If sessionTickedId.Contains(" ") Then
                    MessageBox.Show(TranslateError(sessionTickedId), My.Resources.Resources.clientswitcherrortitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ActiveClient = PreviousClient
                    _newUser = _clientSelector.Session.userID
                    LoginNewUser()
                Else
                    ' On success the target becomes active and gets its ticket back.
                    ' _switchingUsers is set before GetHubMinimum, so the minimum-amount response
                    ' goes to ChangeDefaultTradeAmounts instead of ReceivedHubMinimum.
                    ChangeActiveUser()
                    ActiveClient.Session.sessionTicket = sessionTickedId 'session ticket is not send back by the client, so put it back in.
                    NewClientSelected(True)
                    _switchingUsers = True
                    GetHubMinimum()

                End If
            End If
        Catch ex As Exception
            ' Any exception during the switch is logged and swallowed, leaving whichever client
            ' was active at that moment.
            logger.AddLine(logger.MessageType.Error, "Exception in ClientManager/QuickFixRoutedUserLogOn: " & ex.Message & vbNewLine & ex.StackTrace)

        End Try
    End Sub

    Public Delegate Sub RoutedUserLogOffHandler(ByVal userName As String, ByVal sessionTickedId As String)
    Private Sub OnquickFixRoutedUserLogOff(ByVal userName As String, ByVal sessionTickedId As String)
        If Not ClsGlobalConfig.DelegateForm Is Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New RoutedUserLogOffHandler(AddressOf OnquickFixRoutedUserLogOff)
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {userName, sessionTickedId})
        Else
            ' This ticket value redirects the next login to the client selector instead of the
            ' requested user, and any other value keeps _newUser. A client selector must exist
            ' when this value arrives.
            If sessionTickedId = "LEC3" Then
                _newUser = _clientSelector.Session.userID
            End If

            LoginNewUser()
        End If
    End Sub

    Public Property PreviousClient() As Client
        Get
            Return _previousClient
        End Get
        Set(ByVal value As Client)
            _previousClient = value
        End Set
    End Property

    Public Property ActiveClient() As Client
        Get
            Return _activeClient
        End Get
        Set(ByVal value As Client)
            ' The setter also refreshes the home currency and points Connection.Session at the new
            ' client's session. Assigning Nothing only stores it.
            _activeClient = value
            If Not _activeClient Is Nothing Then
                ClsGlobalConfig.SetHomeCurrency()
                Connection.Session = _activeClient.Session
            End If

        End Set
    End Property

    Public Property ClientSelector As ClientSelector
        Get
            Return _clientSelector
        End Get
        Set(ByVal value As ClientSelector)
            _clientSelector = value
        End Set
    End Property

    Public Property MoneyManagerClient As MoneyManagerClient
        Get
            Return _moneyManagerClient
        End Get
        Set(ByVal value As MoneyManagerClient)
            _moneyManagerClient = value
        End Set
    End Property

    Public ReadOnly Property SuperUser() As Client
        Get
            ' Returns the client selector when one exists, otherwise the active client.
            If _clientSelector IsNot Nothing Then Return _clientSelector
            Return ActiveClient
        End Get
    End Property

    Public Sub ClearPositions(Optional ByVal clearGrids As Boolean = False)
        ' Requires an active client.
        _activeClient.ClearPositions(clearGrids)
    End Sub

    ''' <summary>
    ''' Creates new clients for all the users as per the server, if that user exists already then the userdetails, recovery list, account details are updated
    ''' Also sets the active user and whether it is a clientselector or not
    ''' </summary>
    ''' <param name="clients">Contains all the user information as per the server</param>
    ''' <remarks></remarks>
    Public Sub AddClients(ByVal clients As retailAccountsResponseAccount())
        Dim newclient As Client

        ' The order of entries matters. A client selector met before a taker makes that taker a
        ' managed account of the selector, while a taker met first becomes a top-level, active
        ' client.
        For Each acct In clients

            Select Case acct.userType
                Case UserType.Client_Selector
                    CreateClientSelector(acct)
                Case UserType.Trading_User
                    CreateTaker(acct)

                Case UserType.Portfolio_Bank_User
                    CreateMoneyManager(acct)
                Case UserType.Passive_User
                    ' Passive users become PassiveClient entries under the money manager, keyed by
                    ' account id. Entries without account details, or already present, are
                    ' skipped. Without a money manager, the user is treated as a taker.
                    If _moneyManagerClient IsNot Nothing Then
                        If acct.accountDetails IsNot Nothing AndAlso Not _moneyManagerClient.ManagedClients.ContainsKey(acct.accountDetails.accountID) Then
                            newclient = New PassiveClient(acct.accountDetails.accountID)
                            _moneyManagerClient.ManagedClients.Add(acct.accountDetails.accountID, newclient)
                        End If
                    Else
                        CreateTaker(acct)
                    End If

            End Select
        Next

        ' Details for all entries are applied after every client object exists, because
        ' SetUserInfo looks clients up without creating them.
        SetUserInfo(clients)

    End Sub

    Private Sub CreateMoneyManager(ByVal acct As retailAccountsResponseAccount)
        ' An existing entry is kept. The mode switches to MoneyManager unless client-selector mode
        ' is already set, and the client becomes active in either case.
        If Not _clients.ContainsKey(acct.userID) Then
            _moneyManagerClient = New MoneyManagerClient(acct.userID)
            _clients.Item(acct.userID) = _moneyManagerClient
        End If
        If ClsGlobalConfig.Mode <> UserModeType.ClientSelector Then ClsGlobalConfig.Mode = UserModeType.MoneyManager
        ActiveClient = _clients.Item(acct.userID)
    End Sub

    Private Sub CreateClientSelector(ByVal acct As retailAccountsResponseAccount)
        ' Also makes the selector the active client and puts the application in client-selector
        ' mode.
        Dim existing As ClientSelector = Nothing
        If _clients.ContainsKey(acct.userID) Then existing = TryCast(_clients.Item(acct.userID), ClientSelector)
        _clientSelector = If(existing, New ClientSelector(acct.userID))
        If Not _clients.ContainsKey(acct.userID) Then
            _clients.Item(acct.userID) = _clientSelector
        End If
        ActiveClient = _clientSelector
        ClsGlobalConfig.Mode = UserModeType.ClientSelector
    End Sub
    Private Function CreateTaker(ByVal acct As retailAccountsResponseAccount) As IClient
        ' With a client selector, takers become its managed accounts and the active client is not
        ' changed. Without one, the taker is stored at top level and made active. Either way, the
        ' stored client is returned.
        If _clientSelector IsNot Nothing Then
            If Not _clientSelector.ManagedClients.ContainsKey(acct.userID) Then
                Dim newclient As Client = New ActiveClient(acct.userID)
                _clientSelector.ManagedClients.Add(acct.userID, newclient)
            End If
            Return _clientSelector.ManagedClients.Item(acct.userID)
        Else
            If Not _clients.ContainsKey(acct.userID) Then
                _clients.Item(acct.userID) = New ActiveClient(acct.userID)
            End If
            ActiveClient = _clients.Item(acct.userID)
            Return ActiveClient
        End If
    End Function
    Public Sub CreateMoneyManager(ByVal userid As String)
        ' These overloads build a record holding only the user id, so no details are applied until
        ' SetUserInfo receives them.
        Dim acct As New retailAccountsResponseAccount
        acct.userID = userid
        CreateMoneyManager(acct)
    End Sub
    Public Sub CreateClientSelector(ByVal userid As String)
        Dim acct As New retailAccountsResponseAccount
        acct.userID = userid
        CreateClientSelector(acct)
    End Sub

    Public Function CreateTaker(ByVal userid As String) As IClient
        Dim acct As New retailAccountsResponseAccount
        acct.userID = userid
        Return CreateTaker(acct)
    End Function

    ''' <summary>
    ''' Called whenever fix sends an update which we do not currently track, creates a new client and returns it.
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="makeactive"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetClient(ByVal userId As String, Optional ByVal makeactive As Boolean = True) As Client
        Dim answer As Client = Nothing
        ' Looks in top-level clients first, then the super user's managed accounts, then the
        ' managed accounts of every top-level client. An unknown id returns Nothing and creates
        ' nothing; with makeactive left at True, that Nothing also becomes the active client.
        If _clients.ContainsKey(userId) Then
            answer = _clients(userId)

        ElseIf SuperUser IsNot Nothing AndAlso SuperUser.ManagedClients.ContainsKey(userId) Then
            answer = CType(SuperUser.ManagedClients(userId), Client)

        Else
            For Each c In _clients.Values
                If Not c.ManagedClients.ContainsKey(userId) Then Continue For
                answer = CType(c.ManagedClients.Item(userId), Client)
                Exit For
            Next
        End If
        If makeactive Then ActiveClient = answer
        Return answer
    End Function


    ''' <summary>
    ''' Get local clients by party id (user id of the party in the fix sense) when established to be in the same party. No calls to the server are made. Can not be used in cases where the user is unknown
    ''' </summary>
    ''' <param name="partyId">The user id in the fix sense. If this is the client selector then the list of managed clients is returned</param>
    ''' <returns> A list of accounts in the same party (user id)</returns>
    ''' <remarks></remarks>
    Public Function GetLocalClientsInParty(ByVal partyId As String) As List(Of Client)

        ' Gathers the top-level clients and all their managed accounts without duplicates. It then
        ' keeps those whose user details or account details carry the party id, and returns an
        ' empty list when none match.
        Dim allclients As IEnumerable(Of Client) = _clients.Values
        Dim otherclients = _clients.Values.SelectMany(Function(client) client.ManagedClients.Values).Select(Function(client) CType(client, Client)).Distinct
        Dim union = allclients.Union(otherclients).Distinct
        Dim selected = union.Where(Function(client) (client.UserDetails IsNot Nothing AndAlso client.UserDetails.partyID = partyId) OrElse (client.AccountDetails IsNot Nothing AndAlso client.AccountDetails.partyID = partyId))
        Return selected.ToList
    End Function

    Private Shared Function TranslateError(ByVal errormessage As String) As String
        ' A message mentioning permissions, in any letter case, is replaced by the localized
        ' no-permission text; other messages are shown as received.
        If errormessage.ToLower.Contains("permissions") Then
            Return My.Resources.Resources.clientnopermission
        End If
        Return errormessage
    End Function


#Region "Constructors"

    Public Sub New()
        ' The handlers are attached once for the object's lifetime and are not removed here.
        _qfe = ClsGlobalConfig.QuickFixEngine
        AddHandler _qfe.RoutedUserLogonEvent, AddressOf QuickFixRoutedUserLogOn
        AddHandler _qfe.ReceivedPositionUpdateEvent, AddressOf ReceivedPositionUpdate
        AddHandler _qfe.RoutedUserLogoffEvent, AddressOf OnquickFixRoutedUserLogOff
        AddHandler _qfe.ReceivedCommissionUpdateEvent, AddressOf ReceivedCommissionUpdateFromFix
        AddHandler _qfe.PartyDetailsEvent, AddressOf ReceivedPartyDetails
        AddHandler _qfe.CollateralResponseEvent, AddressOf ProcessCollateralResponse
        AddHandler _qfe.CollateralReportEvent, AddressOf ProcessCollateralReport
        AddHandler _qfe.ReceivedUserPropertiesEvent, AddressOf ReceivedUserProperties

    End Sub

#End Region


    Public Sub SetUserInfo(ByVal list As retailAccountsResponseAccount())
        If list Is Nothing Then Exit Sub
        Dim needsupdating As Boolean
        For Each acct In list
            ' A missing user id is taken from the account details, or else from the balance
            ' information. Entries that still have no id are skipped.
            If acct.userID Is Nothing Then
                If acct.accountDetails IsNot Nothing Then
                    acct.userID = acct.accountDetails.accountID
                ElseIf acct.balanceInformation IsNot Nothing Then
                    acct.userID = acct.balanceInformation.accountID
                End If
            End If

            If String.IsNullOrEmpty(acct.userID) Then Continue For
            ' Entries whose client was not created by AddClients are skipped.
            Dim client As Client = GetClient(acct.userID, False)
            If client Is Nothing Then Continue For
            client.UserType = acct.userType

            If acct.securityInformation IsNot Nothing Then
                client.AddCurrencies(acct.securityInformation)
            End If
            If acct.accountDetails IsNot Nothing Then
                client.AddAccountInfo(acct.accountDetails)
            End If

            If acct.userDetails IsNot Nothing Then client.UserDetails = acct.userDetails

            If acct.balanceInformation IsNot Nothing Then
                client.AddBalanceInformation(acct.balanceInformation)
                needsupdating = True
            End If

        Next
        ' When any balance arrived, the money manager's balance is rebuilt as the sum of its
        ' managed accounts (1000 and 2500 give 3500), and its account-change processing runs.
        If needsupdating Then
            If _moneyManagerClient IsNot Nothing Then
                Dim moneyManagerBalance As Decimal
                For Each cl As Client In _moneyManagerClient.ManagedClients.Values
                    moneyManagerBalance += cl.PositionTracker.AccountBalance
                Next
                _moneyManagerClient.PositionTracker.AccountBalance = moneyManagerBalance
                _moneyManagerClient.ProcessAccountInfoChanges(True)
            End If

        End If
        ' This is the second half of a switch. NewClientSelected first asks for account details
        ' and exits while MadeClientSelectorRequest is False. When details for the non-selector
        ' active client reach this method, the flag is set and NewClientSelected is called again,
        ' now running its success steps; later calls find the flag already set and skip the call.
        If _clientSelector IsNot Nothing AndAlso ActiveClient IsNot _clientSelector Then
            Dim sentrequest = True
            If ActiveClient.MadeClientSelectorRequest = False Then sentrequest = False
            ActiveClient.MadeClientSelectorRequest = True

            If Not sentrequest Then NewClientSelected(True)
        End If
    End Sub

    Private Sub ProcessCollateralResponse(ByVal partyId As String, ByVal financialstatus As Integer, ByVal homeccy As String, ByVal marginratio As String, ByVal endcash As String)
        ' Balance figures from the engine are applied to every local account in the party.
        For Each client In GetLocalClientsInParty(partyId)
            client.AddBalanceInformation(financialstatus, homeccy, marginratio, endcash)
        Next
    End Sub

    Private Sub NewClientSelected(ByVal successfull As Boolean)
        ' A non-selector client that has not yet made its details request sends that request and
        ' stops. The rest of this method runs on the later call from SetUserInfo.
        If Not TypeOf Me.ActiveClient Is ClientSelector AndAlso Not ActiveClient.MadeClientSelectorRequest Then
            Dim req As New retailAccountsRequest
            req.requestedUserID = New String() {Me.ActiveClient.Session.userID}
            req.dataType = Utils.GetRetailAccountsRequestDataType(CShort(Utils.ACCOUNTDETAILS_DATA Or Utils.USERDETAILS_DATA Or Utils.SECURITY_DATA))
            ClsGlobalConfig.Connection.MakeWebRequest(Utilities.WebRequests.retailAccounts, req)
            Exit Sub
        End If

        ' On success, listeners learn of the new user, and the new client and a previous subuser
        ' get UpdateUserEvent. Balances are then requested, except that the money manager asks for
        ' everything the super user needs for all users. Finally, instrument subscriptions are
        ' renewed.
        If successfull Then 'do the things that need to be done when successfully switching clients
            RaiseEventNewUserLoggedOn()
            If Me.ActiveClient IsNot Me.ClientSelector Then SendUsersUpdate(Me.ActiveClient)
            If PreviousClient IsNot Nothing AndAlso (PreviousClient.UserLevel = Client.UserLevelType.Subuser) Then
                SendUsersUpdate(PreviousClient)
            End If

            If Me.ActiveClient Is Me.MoneyManagerClient Then
                MoneyManagerClientselectorLogin()
            Else
                Dim req As New retailAccountsRequest
                req.requestedUserID = New String() {Me.ActiveClient.Session.userID}
                req.dataType = Utils.GetRetailAccountsRequestDataType(Utils.BALANCEINFO_DATA)
                ClsGlobalConfig.Connection.MakeWebRequest(Utilities.WebRequests.retailAccounts, req)
            End If

            ClsGlobalConfig.InstrumentModelManager.ReSubscribe()
        End If
    End Sub

    Public Sub RaiseEventNewUserLoggedOn()
        RaiseEvent NewUserLoggedOnEvent()
    End Sub

    Public Sub RemoveUserAddedLoggedOnEvent(ByVal handler As NewUserLoggedOnEventEventHandler)
        RemoveHandler NewUserLoggedOnEvent, handler
    End Sub

    Private Sub MoneyManagerClientselectorLogin()
        Dim req As New retailAccountsRequest
        req.requestedUserID = Nothing
        req.dataType = SuperUser.GetRequestedData
        ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.retailAccounts, req)

    End Sub

    ''' <summary>
    ''' Called after a client selector user has logged in. Redirects back to the finished selector screen.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ForceFakeClientLoggOff()
        ' Does nothing without a client selector. Otherwise the selector becomes active again, and
        ' the client just left gets an update event.
        If ClientSelector Is Nothing Then Exit Sub
        Dim temp = ActiveClient
        ActiveClient = SuperUser
        If temp IsNot ClientSelector Then SendUsersUpdate(temp)

    End Sub



    Public Sub InitializeUser()
        ' A client selector cannot trade. Any other user has open orders shown and requested and
        ' position notifications subscribed for its party, so its UserDetails must already be set.
        If TypeOf ActiveClient Is ClientSelector Then
            ClsGlobalConfig.InstrumentModelManager.AllowTrades = False
        Else
            ClsGlobalConfig.InstrumentModelManager.AllowTrades = True
            ClsGlobalConfig.GridManager.ShowOpenOrders()
            ClsGlobalConfig.QuickFixEngine.OpenOrderStatusRequest()
            ClsGlobalConfig.QuickFixEngine.SubscribeToPositionNotifications(Me.ActiveClient.UserDetails.partyID)

        End If
    End Sub


    Private Delegate Sub ReceivedPositionUpdateDelegate(ByVal userid As String, ByVal symbol As String, ByVal amt As Double, ByVal realized As Double, ByVal marginReq As Double, ByVal vwap As Decimal, ByVal posRealizedPLHome As Double, _
        ByVal posUnrealizedPL As Double, ByVal posUnrealizedPLHome As Double, ByVal positionID As String, ByVal isanexecution As Boolean)

    Public Sub SendPositionUpdate(ByVal pos As positionItem, ByVal c As client)
        RaiseEvent UpdatedPositionEvent(pos, c)
    End Sub
    Private Delegate Sub ReceivedCommissionUpdateDelegate(ByVal user As String, ByVal currency As String, ByVal tradeId As String, ByVal lastshares As Double, ByVal tradedate As Date, ByVal text As String, _
        ByVal commissiontype As QuickFixEngineConstants.TempCommissionType)

    Public Sub SendUsersUpdate(ByVal c As client)
        RaiseEvent UpdateUserEvent(c)
    End Sub

    Public Sub SendAccountUpdate(ByVal c As client)
        RaiseEvent UpdateAccountEvent(c)
    End Sub

    Public Sub SendPositionAmountUpdate(ByVal pos As positionItem, ByVal c As client)
        RaiseEvent UpdatedPositionAmountEvent(pos, c)
    End Sub

    ''' <summary>
    ''' Integer division turns an amount into whole lots: 250000 with an increment of 100000 becomes
    ''' 2. 50000 gives 0, which leaves the stored value unchanged. A non-numeric value or a zero
    ''' increment throws, and the error is logged.
    ''' </summary>
    Private Shared Sub ConvertDefaultAmountsToLots(ByVal item As WhiteLabelSupport.DataBaseItem, ByVal tradeincrement As ULong)
        Try
            Dim DefaultAmount As ULong
            Dim defmt = WhiteLabelSupport.WhiteLabelString(item)
            If Not String.IsNullOrEmpty(defmt) Then
                DefaultAmount = CULng(defmt)
                DefaultAmount \= tradeincrement
                If DefaultAmount > 0 Then WhiteLabelSupport.WhiteLabelString(item) = DefaultAmount.ToString
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Error, "Exception in Connection/ConvertDefaultAmountsToLots: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Set on a successful routed switch and cleared when the next minimum-amount response is
    ''' handled. It decides which follow-up step that response runs.
    ''' </summary>
    Private _switchingUsers As Boolean
    Public Sub OnMinTradeRequestCompleted(ByVal rsp As GetHubMinAmountsCompletedEventArgs)

        ' A failed request is only logged, so neither the minimums nor the follow-up step below
        ' run.
        If IsNothing(rsp.Error) Then
            OnMinTradeRequestCompleted(rsp.Result)
        Else
            logger.AddLine(logger.MessageType.Error, "Asynchronous Webservice request returned with error" & rsp.Error.Message & vbNewLine & rsp.Error.StackTrace)

        End If
    End Sub

    Public Sub OnMinTradeRequestCompleted(ByVal rsp As getHubMinAmountsResponse)
        ' In lot mode, minimums are held in lots: the system minimum is 1 lot, and each
        ' instrument's amount is divided by its increment, so 10000 at an increment of 1000 gives
        ' 10. Instrument keys take the form "base/term".
        Dim lots = (ClsGlobalConfig.LotDisplayMode = LotMode.LotWithConversion)

        If lots Then
            Utils.MinimumTradeSize("") = 1
        Else
            Utils.MinimumTradeSize("") = CULng(rsp.systemMinAmt)
        End If

        For Each h As InstrumentMinAmt In rsp.instrumentMinAmt
            If lots Then
                Utils.MinimumTradeSize(h.instrument.base & "/" & h.instrument.term) = CULng(h.minAmount) \ Utils.TradeAmountIncrement(h.instrument.base & "/" & h.instrument.term)
            Else
                Utils.MinimumTradeSize(h.instrument.base & "/" & h.instrument.term) = CULng(h.minAmount)
            End If
        Next
        ' The white-label minimums, when present, are applied after the hub values and replace
        ' them.
        SetMinimumTradeAmounts()
        If _switchingUsers Then
            _switchingUsers = False
            ClsGlobalConfig.InstrumentModelManager.ChangeDefaultTradeAmounts()
        Else
            ClsGlobalConfig.Connection.ReceivedHubMinimum()
        End If
    End Sub


    Public Shared Sub SetMinimumTradeAmounts()

        ' The setting is read with the active client's properties key. When it is set, the table
        ' is rebuilt from scratch with a default of 1 for the empty key. For example,
        ' "EUR/USD=5;3" sets EUR/USD to 5 and the default to 3, and later entries overwrite
        ' earlier ones. An empty setting keeps the current table.
        Dim mtr As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.minimumamounts, ClsGlobalConfig.ClientManager.GetPropertiesKey)
        If Not String.IsNullOrEmpty(mtr) Then
            Utils.ClearMinimumTradeSize()

            Utils.MinimumTradeSize("") = 1

            Dim s As String() = mtr.Split(";"c)
            Dim t As String()
            Dim u As String
            For Each u In s
                t = u.Split("=".ToCharArray)
                If t.Length > 1 Then
                    Utils.MinimumTradeSize(t(0)) = CULng(t(1))
                Else
                    Utils.MinimumTradeSize("") = CULng(t(0))
                End If
            Next
        End If
    End Sub

End Class
