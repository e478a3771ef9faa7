Imports System.Collections.Generic
Imports Utilities.MarketDepthItem
Imports Utilities
Imports Views

''' <summary>
''' Pooled account that applies trades and market updates to each managed client in
''' ManagedClients, then mirrors the net change into its own PositionTracker. Its positions,
''' margin, balance and equity therefore track the sums over the managed accounts.
''' </summary>
Public Class MoneyManagerClient
    Inherits Client

    ''' <summary>
    ''' Position id under which tick-driven unrealized P/L deltas are booked on the pooled
    ''' tracker. Trade-driven changes in AddPosition use the managed client's own position id
    ''' instead.
    ''' </summary>
    Private Const MANAGED_POSITION_ID = "0"
    ''' <summary>
    ''' These three totals are reset and re-summed on every ProcessAccountInfoChanged call. Only
    ''' enabled managed clients count, so a disabled client drops out of the totals at the next
    ''' recalculation.
    ''' </summary>
    Private _totalUsedForMargin As Double
    Private _percentMarginUsed As Double
    Private _totalEquity As Double

    Public Sub New(ByVal userid As String)
        MyBase.new(userid)
        ' Market data for this account is routed to ProcessMarketUpdate, which fans it out to
        ' every managed client before aggregating.
        _onDataDel = New OnDataUpdate(AddressOf ProcessMarketUpdate)
    End Sub

    Protected Overrides Sub UpdateUnrealizedDisplays(ByVal pos As TradeBaseClasses.positionItem)
        ' The pooled position is sent tagged with this account; managed positions are sent
        ' tagged with their own client elsewhere.
        ClsGlobalConfig.ClientManager.SendPositionUpdate(pos, Me)
        Dim curritem As TradeBaseClasses.CurrencyItem = ClsGlobalConfig.InstrumentModelManager.GetCurrency(pos.Currency)
    End Sub

    Protected Overrides Sub AddClientPosition(ByVal pos As TradeBaseClasses.positionItem)
        ' Called by AddPosition with the pooled position after a managed client's change has
        ' been mirrored.
        UpdateUnrealizedDisplays(pos)
        UpdatePositionAmountDisplays(pos)
    End Sub

    ''' <summary>
    ''' Recomputes pooled equity, margin used and percent margin used over all enabled managed
    ''' clients. The argument c only limits which clients are sent an account update: when c is
    ''' Nothing every enabled client is sent one, otherwise only c. The totals are always summed
    ''' over all enabled clients, whatever c is.
    ''' </summary>
    Public Sub ProcessAccountInfoChanged(ByVal forceupdate As Boolean, Optional ByVal c As Client = Nothing)
        'Since MoneyManagerClient contains the clients under management then its p/l, etc. is the sum
        'of the managed clients.
        Dim totalavailablefortrading As Double = 0
        Dim totalmarginused As Double = 0
        ' The loop accumulates into the fields, so they are zeroed first; otherwise each call
        ' would add to the previous totals.
        _totalEquity = 0
        _totalUsedForMargin = 0
        _percentMarginUsed = 0
        For Each acct As Client In ManagedClients.Values
            If acct.Enabled = True Then
                'No need to sum unrealizedhome - it is baked into the rest of the numbers.
                Dim um As Double = acct.UsedForMargin
                If (Not c Is Nothing AndAlso c Is acct) OrElse c Is Nothing Then
                    ClsGlobalConfig.ClientManager.SendAccountUpdate(acct)
                End If
                _totalUsedForMargin += um
                totalavailablefortrading += Convert.ToDouble(acct.AvailableForTrading)
                _totalEquity += Convert.ToDouble(acct.PositionTracker.AccountValue)
            End If
        Next
        ' Guards the division, so with zero or negative equity the percent stays at the 0 set
        ' above. Example: available 7,500 and equity 10,000 give (1 - 0.75) * 100 = 25; a raw
        ' 12.5 rounds away from zero to 13.
        If _totalEquity > 0 Then
            _percentMarginUsed = Math.Round((1 - (totalavailablefortrading / _totalEquity)) * 100, 0, MidpointRounding.AwayFromZero)
        End If

        'AccountInfoChanged updates the data grid.
        AccountInfoChanged(forceupdate)
    End Sub


    ''' <summary>
    ''' Returns the account's share of totalBalance, rounded to four decimals. Rebalance divides
    ''' the account balance; every other allocation type divides account value (equity). The
    ''' result is 0 when the account is not selected or totalBalance is 0. Example: a balance of
    ''' 2,500 out of 10,000 gives 0.25.
    ''' </summary>
    Public Overrides Function GetPercentOfBalanceOrEquity(ByVal acct As Client, ByVal totalBalance As Double, ByVal selected As Boolean, ByVal type As MoneyManager.AllocationType) As Nullable(Of Double)
        Dim totaldeposit As Double = 0
        If (selected) Then
            If (type = Utilities.MoneyManager.AllocationType.Rebalance) Then
                If (totalBalance <> 0) Then
                    totaldeposit = Math.Round(Convert.ToDouble(acct.PositionTracker.AccountBalance) / totalBalance, 4)
                End If
            Else
                If (totalBalance <> 0) Then
                    totaldeposit = Math.Round(Convert.ToDouble(acct.PositionTracker.AccountValue) / totalBalance, 4)
                End If
            End If
        End If
        Return totaldeposit
    End Function

    'Gets called periodically.
    Public Overrides Sub ProcessAccountInfoChanges(ByVal forceupdate As Boolean)
        ' Always passes True and no client, so each periodic call sends an account update for
        ' every enabled managed client.
        ProcessAccountInfoChanged(True)
    End Sub

    Public Overrides Function GetRequestedData() As Utilities.retailAccountsRequestDataType
        Dim retVal As New retailAccountsRequestDataType
        retVal.balanceInformation = True
        retVal.securityInformation = False
        retVal.accountDetails = True
        retVal.userDetails = True
        ' Balance, account details and user details are requested by OR-ing their flag masks;
        ' security information is not in the mask.
        Return Utils.GetRetailAccountsRequestDataType(Utils.BALANCEINFO_DATA Or Utils.ACCOUNTDETAILS_DATA Or Utils.USERDETAILS_DATA)
    End Function

    ''' <summary>
    ''' The order matters. Each managed client processes the tick first, so its ChangedPositions
    ''' holds this tick's deltas. Those deltas are then summed across clients and booked as one
    ''' change on the pooled position for the tick's pair.
    ''' </summary>
    Public Overrides Sub ProcessMarketUpdate(ByVal type As Utilities.DataUpdateType, ByVal sender As Object, ByVal tob As Object)
        Dim totalmarginreq As Double
        Dim totalunreal As Double
        Dim totalunrealterm As Nullable(Of Double)
        Dim bidupdate As Utilities.MarketDataItem = DirectCast(tob, Utilities.MarketDataItem)
        Dim anyupdates As Boolean
        For Each acct As Client In ManagedClients.Values
            acct.ProcessMarketUpdate(type, sender, tob)
            If acct.PositionTracker.ChangedPositions.Count > 0 Then
                anyupdates = True
                For Each p As TradeBaseClasses.positionItem In acct.PositionTracker.ChangedPositions
                    ClsGlobalConfig.ClientManager.SendPositionUpdate(p, acct)
                    totalmarginreq += p.deltaMarginRequirement
                    totalunreal += p.deltaUnrealizedHome
                    ' Term deltas are nullable, so they are combined through
                    ' Utils.AddNullables rather than added directly.
                    totalunrealterm = Utils.AddNullables(totalunrealterm, p.deltaUnrealizedTerm)
                Next
            End If
        Next

        ' Only pairs the pooled tracker already holds receive the summed delta. A tick for any
        ' other pair still updates the managed clients, but not the pooled tracker. Amount and
        ' the long/short arguments are 0, so only unrealized P/L changes.
        If PositionTracker.CurrencyHash.ContainsKey(bidupdate.CurrencyPair) Then
            Dim newpos As TradeBaseClasses.positionItem = PositionTracker.AddToPosition(bidupdate.CurrencyPair, MANAGED_POSITION_ID, 0, 0, 0, totalunreal, totalunrealterm, 0, 0)
            ' AddToPosition takes no margin argument, so the summed margin delta is added to
            ' the returned position separately.
            newpos.MarginRequirement += totalmarginreq
            ' Displays are refreshed only for pooled positions that are not flat.
            If newpos.Amount <> 0 Then
                UpdateUnrealizedDisplays(newpos)
            End If
        End If

        ' Account totals are recomputed only when some managed client reported changed
        ' positions, and the recomputation is not forced.
        If anyupdates Then
            '0 value for managed client because it does not change
            'the total equity for this client which is "pooled".
            ProcessAccountInfoChanged(False)
        End If
    End Sub

    ''' <summary>
    ''' Sends every managed client's positions tagged with that client, then the pooled
    ''' positions tagged with this account, so views receive both levels.
    ''' </summary>
    Public Overrides Sub RetrieveAllPositions()
        'Each client has its own positions.
        For Each acct As Client In ManagedClients.Values
            For Each p As TradeBaseClasses.positionItem In acct.PositionTracker.Positions.Values
                ClsGlobalConfig.ClientManager.SendPositionUpdate(p, acct)
            Next
        Next

        'This clients positions are aggregated and the amount for each currency are the sum
        'of the client positions.
        For Each p As TradeBaseClasses.positionItem In PositionTracker.Positions.Values
            ClsGlobalConfig.ClientManager.SendPositionUpdate(p, Me)
        Next
    End Sub

    ''' <summary>
    ''' userid selects the managed client. The trade is applied to that client first, and its
    ''' net change is then mirrored onto the pooled tracker under the same ccy and positionId.
    ''' Any exception, including one from a userid with no managed client, is logged and not
    ''' rethrown.
    ''' </summary>
    Public Overrides Function AddPosition(ByVal userid As String, _
                                          ByVal ccy As String, _
                                          ByVal vwap As Decimal, _
                                          ByVal amount As Double, _
                                          ByVal mr As Double, _
                                          ByVal realizedPL As Double, _
                                          ByVal realizedPLHome As Double, _
                                          ByVal unrealized As Nullable(Of Double), _
                                          ByVal unrealizedPLHome As Double, _
                                          ByVal positionId As String, _
                                          Optional ByVal processRealized As Boolean = True) As TradeBaseClasses.positionItem
        Try
            Dim managedclient As Client = DirectCast(ManagedClients(userid), Client)
            ' The client's margin before this trade, so that only its change is added to the
            ' pooled position below.
            Dim previousMargin As Double = managedclient.PositionTracker.UsedForMargin
            'First, add this position to the underlying client.
            Dim cliPos As TradeBaseClasses.positionItem = managedclient.AddPosition(userid, ccy, vwap, amount, mr, realizedPL, realizedPLHome, unrealized, unrealizedPLHome, positionId, processRealized)
            ClsGlobalConfig.ClientManager.SendPositionUpdate(cliPos, managedclient)
            ' Net change of the managed position caused by this trade. Example: previous 200
            ' and new 500 give 300.
            Dim changeInAmount As Double = cliPos.Amount - cliPos.PreviousAmount
            Dim ltp As Double
            Dim stp As Double
            'Now add this position to the Money Manager "client".
            'ltp and stp are used to initialize "ProcessTransaction",
            'and are used to adjust for amounts which "flow through 0". 
            If cliPos.Amount >= 0 And cliPos.PreviousAmount <= 0 Then
                ltp = cliPos.Amount
                stp = cliPos.PreviousAmount
            ElseIf cliPos.Amount <= 0 And cliPos.PreviousAmount >= 0 Then
                ltp = cliPos.PreviousAmount * -1
                stp = cliPos.Amount * -1
            ElseIf cliPos.Amount >= 0 Then
                ltp = changeInAmount
            Else
                stp = changeInAmount * -1
            End If
            Dim managedpos As TradeBaseClasses.positionItem = PositionTracker.AddToPosition(ccy, positionId, changeInAmount, ltp, stp, cliPos.deltaUnrealizedHome, cliPos.deltaUnrealizedTerm, cliPos.deltaRealizedHome, cliPos.deltaRealizedTerm)
            managedpos.MarginRequirement += managedclient.PositionTracker.UsedForMargin - previousMargin

            ' The pooled VWAP is recomputed across all managed clients rather than taken from
            ' the managed position.
            managedpos.Vwap = CalculateVWAP(ccy)

            ' Realized P/L reaches the pooled balance only when processRealized is set,
            ' matching what the managed client was told.
            If (processRealized) Then
                PositionTracker.AccountBalance += CDec(cliPos.deltaRealizedHome)
            End If

            'This updates the data grid.
            ProcessAccountInfoChanged(True, managedclient)

            'Updates the Unrealized and Amount displays
            AddClientPosition(managedpos)

        Catch ex As Exception
            Foundation.logger.AddLine(Foundation.logger.MessageType.Error, "Exception in MoneyManagerClient/AddPosition: " & ex.Message & ControlChars.CrLf & ex.StackTrace)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Computes an amount-weighted average of Vwap over every position in the pair across all
    ''' managed clients. Example: 100 at 1.10 and 300 at 1.20 give (110 + 360) / 400 = 1.175.
    ''' Amounts keep their sign, so longs and shorts offset each other. The result is 0 when the
    ''' amounts net to zero.
    ''' </summary>
    Private Function CalculateVWAP(ByVal ccy As String) As Decimal
        Dim totalVWAP As Double = 0
        Dim totalAmount As Double = 0
        For Each c As Client In ManagedClients.Values
            Dim currencyhash As Dictionary(Of String, TradeBaseClasses.positionItem)
            ' TryGetValue leaves currencyhash as Nothing when the client holds nothing in the
            ' pair, and the next line checks for that.
            c.PositionTracker.CurrencyHash.TryGetValue(ccy, currencyhash)
            If Not currencyhash Is Nothing Then
                For Each item As TradeBaseClasses.positionItem In currencyhash.Values
                    totalAmount += item.Amount
                    totalVWAP += CDbl(item.Amount * item.Vwap)
                Next
            End If
        Next
        Dim vwap As Double = 0
        If totalAmount <> 0 Then
            vwap = totalVWAP / totalAmount
        End If
        Return CDec(vwap)
    End Function

    ''' <summary>
    ''' The same adjustment is applied to both the pooled and the managed balance, so the pooled
    ''' balance stays equal to the sum. Then only that client is sent an account update.
    ''' </summary>
    Public Overrides Sub ProcessBalanceUpdate(ByVal adjustedamount As Double, ByVal managedclient As Client)
        Dim balance As Decimal = CDec(adjustedamount)

        PositionTracker.AccountBalance += balance
        managedclient.PositionTracker.AdjustBalance(balance)
        ProcessAccountInfoChanged(True, managedclient)
    End Sub

    Public Overrides Function GetMarginInfoIfTraded(ByVal curPair As String, ByVal amt As ULong, ByVal pos As QuickFixEngineConstants.SideType, ByVal positionId As String) As Utilities.MarginInfo
        ' Returns the current MarginInfo whatever the pair, amount, side or position id.
        Return MarginInfo
    End Function

    Public Overrides Function CanThisBeTraded(ByVal order As Utilities.BaseOrderType) As Boolean
        ' Every order passes this check on the pooled account.
        Return True
    End Function

    ''' <summary>
    ''' Counts only managed clients' positions; the pooled tracker's own positions are not
    ''' added.
    ''' </summary>
    Public Overrides Function NumberOfPositions() As Integer
        Dim total As Integer
        For Each c As Client In ManagedClients.Values
            total += c.NumberOfPositions
        Next
        Return total
    End Function

    Public Overrides Function PercentMarginUsed() As Double
        ' Holds the value from the last ProcessAccountInfoChanged call.
        Return _percentMarginUsed
    End Function

    Public Overrides ReadOnly Property UsedForMargin() As Double
        Get
            Return _totalUsedForMargin
        End Get
    End Property

    Public Overrides Sub ClearPositions(Optional ByVal clearGrids As Boolean = False)
        ' Clears the pooled positions through the base class, then each managed tracker, so
        ' the two levels stay consistent.
        MyBase.ClearPositions(clearGrids)
        For Each c As Client In ManagedClients.Values
            c.PositionTracker.Clear()
        Next
    End Sub

    ''' <summary>
    ''' True as soon as any managed position has a non-zero amount; the pooled tracker is not
    ''' consulted.
    ''' </summary>
    Public Overrides Function HasPositions() As Boolean
        For Each c As Client In ManagedClients.Values
            For Each pos As TradeBaseClasses.positionItem In c.PositionTracker.Positions.Values
                If pos.Amount <> 0 Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

End Class
