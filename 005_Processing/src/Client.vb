Imports Utilities
Imports Views
Imports Models
Imports Foundation
Imports TradeBaseClasses
Imports QuickFixConversion
''' <summary>
''' Base for every account type: derived classes must supply AddClientPosition,
''' UpdateUnrealizedDisplays and ProcessAccountInfoChanges, and can override the display hooks,
''' which are left empty here. The constructor always creates the PositionTracker and the
''' collections, so the other members can use them without checking for Nothing.
''' </summary>
Public MustInherit Class Client : Implements IClient

    Public Enum UserLevelType

        Normal = 0
        Admin = 1
        Subuser = 2

    End Enum

    Protected _positionTracker As PositionTracker

    Protected _userLevel As UserLevelType

    Protected _session As session

    ''' <summary>
    ''' Keyed by "BASE/TERM" pair text. AddCurrencies keeps it in step with _sortedCurrencies: each
    ''' pair is held at most once in both.
    ''' </summary>
    Protected _availableCurrencies As Generic.Dictionary(Of String, CurrencyPairInformation)

    ''' <summary>
    ''' Holds the same pair strings as the keys of _availableCurrencies, in sorted order once
    ''' AddCurrencies has finished.
    ''' </summary>
    Protected _sortedCurrencies As ArrayList

    Protected _managedClients As Generic.Dictionary(Of String, IClient)

    ''' <summary>
    ''' AddDoneTrades only appends to this list; no method here clears it.
    ''' </summary>
    Protected _doneTrades As ArrayList
    ''' <summary>
    ''' One instance is created in the constructor, then reused and returned by MarginInfo and
    ''' GetMarginInfoIfTraded. Every caller gets the same object, so a later call overwrites values
    ''' an earlier caller still holds.
    ''' </summary>
    Protected _marginInfo As MarginInfo

    Protected _homeCurrencySymbol As Char = ChrW(36S)
    Protected _accountStatus As MarginAccountStatus
    Protected _homeCurrency As String = "USD"
    Protected _userDetails As UserDetails
    Protected _accountDetails As AccountDetails
    Protected _tradingMode As TradingMode

    Protected _madeClientSelectorRequest As Boolean

    ''' <summary>
    ''' AddCurrencies sets this and _hasSilver to True when an offered pair contains "XAG" or "XAU".
    ''' Nothing in this class sets them back to False, so a flag stays set even if a later currency
    ''' list lacks the metal.
    ''' </summary>
    Protected _hasGold As Boolean

    Protected _hasSilver As Boolean

    Protected _type As UserType

    Public Event PositionUnrealizedUpdatedEvent(ByRef p As positionItem)

    Public Event AccountInfoUpdatedEvent(forceupdate As Boolean, user As Client)

    ''' <summary>
    ''' The same delegate is passed to every Subscribe and UnSubscribe call in
    ''' ChangeSubscriptionPossibly, for both the pair and its home-currency feeds.
    ''' </summary>
    Protected _onDataDel As OnDataUpdate

    ''' <summary>
    ''' Used in Margin only, to get position actives once a minute
    ''' </summary>
    ''' <remarks></remarks>
    Private _snapshottimer As Threading.Timer

    ''' <summary>
    ''' Used as both the first delay and the repeat period of the snapshot timer, so the first
    ''' request goes out a minute after the timer starts.
    ''' </summary>
    Private Const PositionSnapShotTimeout As Integer = 60000 '60 seconds

    ''' <summary>
    ''' Called by AddPosition after the tracker has created the position, with the item the tracker
    ''' returned.
    ''' </summary>
    Protected MustOverride Sub AddClientPosition(ByVal pos As positionItem)

    ''' <summary>
    ''' Called once for each position the tracker reports as changed after a market update.
    ''' </summary>
    Protected MustOverride Sub UpdateUnrealizedDisplays(ByVal pos As positionItem)

    Public Property MadeClientSelectorRequest() As Boolean
        Get
            Return _madeClientSelectorRequest
        End Get
        Set(value As Boolean)
            _madeClientSelectorRequest = value
        End Set
    End Property

    Public ReadOnly Property PositionTracker() As PositionTracker
        Get
            Return _positionTracker
        End Get
    End Property

    Public Property AccountStatus() As MarginAccountStatus
        Get
            Return _accountStatus
        End Get
        Set(ByVal value As MarginAccountStatus)
            _accountStatus = value
        End Set
    End Property

    Public Property HomeCurrency() As String
        Get
            Return _homeCurrency
        End Get
        Set(value As String)
            ' The tracker is updated before the local field, so both hold the same currency once
            ' the setter returns.
            _positionTracker.HomeCurrency = value
            _homeCurrency = value
        End Set
    End Property

    Public Property HomeCurrencySymbol() As Char
        Get
            Return _homeCurrencySymbol
        End Get
        Set(ByVal value As Char)
            _homeCurrencySymbol = value
        End Set
    End Property

    Public Property UserLevel() As UserLevelType
        Get
            Return _userLevel
        End Get
        Set(value As UserLevelType)
            _userLevel = value
        End Set
    End Property

    Public Property Session() As session
        Get
            Return _session
        End Get
        Set(ByVal value As session)
            _session = value
        End Set
    End Property

    Public ReadOnly Property ManagedClients() As Generic.Dictionary(Of String, IClient)
        Get
            Return _managedClients
        End Get
    End Property

    Public Overridable Property AvailableCurrencies() As Generic.Dictionary(Of String, CurrencyPairInformation)
        Get
            Return _availableCurrencies
        End Get
        Set(value As Generic.Dictionary(Of String, CurrencyPairInformation))
            _availableCurrencies = value
        End Set
    End Property

    Public ReadOnly Property SortedCurrencies() As ArrayList
        Get
            Return _sortedCurrencies
        End Get
    End Property

    Public Property UserDetails() As UserDetails
        Get
            Return _userDetails
        End Get
        Set(ByVal value As UserDetails)
            _userDetails = value
        End Set
    End Property

    Public Property AccountDetails() As AccountDetails
        Get
            Return _accountDetails
        End Get
        Set(ByVal value As AccountDetails)
            _accountDetails = value
        End Set
    End Property

    Public Property TradingMode() As TradingMode
        Get
            Return _tradingMode
        End Get
        Set(value As TradingMode)
            _tradingMode = value
            ' The mode is pushed to the tracker as well, so the tracker's margin and position
            ' maths use the same setting.
            _positionTracker.TradingMode = value
        End Set
    End Property

    Public Property UserType() As UserType
        Get
            Return _type
        End Get
        Set(value As UserType)
            _type = value
        End Set
    End Property

    Public ReadOnly Property HasGold() As Boolean
        Get
            Return _hasGold
        End Get
    End Property

    Public ReadOnly Property HasSilver() As Boolean
        Get
            Return _hasSilver
        End Get
    End Property

    ''' <summary>
    ''' Marks a client copied from another account's session: the main window gives it no reports
    ''' and asks no margin for it, as for a client selector.
    ''' </summary>
    Public Property IsClone As Boolean

    ''' <summary>
    ''' Whether the main window may show the trading panels in more than one tab view.
    ''' </summary>
    Public Property AllowMultipleTabViews As Boolean = True

    Private _enabled As Boolean = True

    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            ' Enable runs only when the value actually changes. The field starts as True, so
            ' setting True again never calls Enable, and repeated writes of the same value have no
            ' effect.
            Dim changed As Boolean = _enabled <> value
            _enabled = value
            If changed Then
                Enable(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The base class has no allocation rule and returns Nothing. Derived classes override this to
    ''' return a percentage.
    ''' </summary>
    Public Overridable Function GetPercentOfBalanceOrEquity(ByVal acct As Client, ByVal totalBalanceOrEquity As Double, ByVal isSelected As Boolean,
                                                            ByVal type As MoneyManager.AllocationType) As Double? Implements IClient.GetPercentOfBalanceOrEquity
        'do nothing in base class
        Return Nothing
    End Function

    ''' <summary>
    ''' The Enabled setter calls this hook, and only on a real change of value.
    ''' </summary>
    Public Overridable Sub Enable(ByVal isenabled As Boolean)
        'do nothing in base classs
    End Sub

    ''' <summary>
    ''' Adds tracker AccountValue (equity) for the Equity type and AccountBalance for any other
    ''' type. For example, two users with balances 5000 and 3000 give 8000 for a balance allocation.
    ''' An empty sequence returns 0.
    ''' </summary>
    Public Shared Function TotalBalanceOrEquityUsers(ByVal users As Generic.IEnumerable(Of Client), ByVal type As MoneyManager.AllocationType) _
        As Double
        Dim Total As Double

        For Each usr As Client In users
            If type = MoneyManager.AllocationType.Equity Then
                Total += usr.PositionTracker.AccountValue
            Else
                Total += usr.PositionTracker.AccountBalance
            End If
        Next
        Return Total
    End Function

    Public Sub New(ByVal userid As String)
        'code added to support a margin guage for a pseudo user
        _positionTracker = New PositionTracker(ClsGlobalConfig.InstrumentModelManager, ClsGlobalConfig.UsingMargin)
        AddHandler _positionTracker.ClearLeverageEvent, AddressOf ClearLeverage
        AddHandler _positionTracker.AccountBalanceChangedEvent, AddressOf AccountBalanceChanged

        _userLevel = UserLevelType.Normal
        Dim sess As New session
        sess.userID = userid
        ' The new session takes the ticket of the global connection session when one exists.
        ' Otherwise only the user id is set.
        If Connection.Session IsNot Nothing Then
            sess.sessionTicket = Connection.Session.sessionTicket
        End If
        Session = sess
        _availableCurrencies = New Generic.Dictionary(Of String, CurrencyPairInformation)
        _sortedCurrencies = New ArrayList
        _doneTrades = New ArrayList
        _marginInfo = New MarginInfo
        _managedClients = New Generic.Dictionary(Of String, IClient)
    End Sub

    ''' <summary>
    ''' Called at the end of every ProcessMarketUpdate with the updated pair, whether or not any
    ''' position changed.
    ''' </summary>
    Protected Overridable Sub UpdateSummaryPositionDisplays(ByVal ccyPair As String)
    End Sub

   ''' <summary>
   ''' Handler for the tracker's AccountBalanceChangedEvent. It reports this client to the global
   ''' account info model.
   ''' </summary>
   Protected Overridable Sub AccountBalanceChanged()
        ClsGlobalConfig.AccountInfoModel.BalanceChanged(Me)
    End Sub

    Public Sub ProcessEnableUser(ByVal isEnabled As Boolean) Implements IClient.ProcessEnableUser
        ' The audit model is told before the flag changes. The Enabled setter then calls Enable
        ' only if the value really differs.
        ClsGlobalConfig.AccountInfoModel.UserEnabled(Me) 'this helps tell the audit trail model form who did this
        Enabled = isEnabled
    End Sub

    Public Overridable Sub ProcessBalanceUpdate(ByVal balancechange As Double, ByVal c As Client) Implements IClient.ProcessBalanceUpdate
        ' The Double is turned into a Decimal through its string text before the tracker adjusts
        ' the balance. A forced account info update then follows.
        PositionTracker.AdjustBalance(Decimal.Parse(balancechange.ToString))
        ProcessAccountInfoChanges(True)
    End Sub

    Public MustOverride Sub ProcessAccountInfoChanges(ByVal forceupdate As Boolean) Implements IClient.ProcessAccountInfoChanges

    ''' <summary>
    ''' The base class asks for the Unspecified request type. Derived classes override this to ask
    ''' for more.
    ''' </summary>
    Public Overridable Function GetRequestedData() As retailAccountsRequestDataType Implements IClient.GetRequestedData
        Return Utilities.Utils.GetRetailAccountsRequestDataType(Foundation.constants.RetailAccountsRequestType.Unspecified)
    End Function

    Public Overridable Sub ProcessMarketUpdate(ByVal type As DataUpdateType, ByVal sender As Object, ByVal tob As System.Object) Implements IClient.ProcessMarketUpdate
        ' tob must be a MarketDataItem; any other type makes this cast throw.
        Dim bidaskitem As MarketDataItem = CType(tob, MarketDataItem)

        _positionTracker.ProcessMarketUpdate(bidaskitem, type)
        ' ChangedPositions is read after the tracker has processed the tick, so it lists only the
        ' positions this update touched.
        For Each posItem As positionItem In _positionTracker.ChangedPositions
            UpdateUnrealizedDisplays(posItem)
        Next
        ' A forced account info refresh happens only when at least one position changed. A tick
        ' for a pair with no position skips it.
        If _positionTracker.ChangedPositions.Count > 0 Then
            ProcessAccountInfoChanges(True)
        End If
        UpdateSummaryPositionDisplays(bidaskitem.CurrencyPair)
    End Sub

    Public Sub AccountInfoChanged(ByVal forceupdate As Boolean)
        ' The event is held back until AddAccountInfo has marked the tracker Initialized, so
        ' listeners never see an account without margin settings.
        If PositionTracker.Initialized Then
            RaiseEvent AccountInfoUpdatedEvent(forceupdate, Me)
        End If
    End Sub

    Public Overridable Function PercentMarginUsed() As Double
        ' UsedMarginRatio is the share of account value still available, so this returns the used
        ' share as a whole percent. With AccountValue 10000 and UsedForMargin 2500, Available is
        ' 7500, the ratio is 0.75 and this returns 25. With AccountValue 0 the ratio is 0, so this
        ' returns 100.
        Return Math.Round((1 - UsedMarginRatio) * 100, 0, MidpointRounding.AwayFromZero)
    End Function

    Public Overridable ReadOnly Property UsedForMargin() As Double
        Get
            Return PositionTracker.UsedForMargin
        End Get
    End Property

    Public Overridable Function AddPosition(ByVal userid As String, ByVal ccy As String, ByVal vwap As Decimal, ByVal amount As Double,
                                            ByVal mr As Double, ByVal realizedPL As Double, ByVal realizedPLHome As Double,
                                            ByVal unrealizedPL As Double?, ByVal unrealizedPLHome As Double, ByVal positionId As String, Optional ByVal processRealized As Boolean = True) As TradeBaseClasses.positionItem
        ' The caller's unrealized value is kept only in snapshot or pseudo-user mode; otherwise
        ' Nothing is passed to the tracker.
        unrealizedPL = GetUnrealized(unrealizedPL)
        ' The unrealized arguments are passed in a different order from this method's own
        ' parameter list (home value before the pair value).
        Dim pos As positionItem = _positionTracker.AddPosition(ccy, vwap, amount, mr, realizedPL, realizedPLHome, unrealizedPLHome, unrealizedPL, positionId, processRealized)
        AddClientPosition(pos)
        Return pos
    End Function

   Public Overridable Function GetUnrealized(unrealized As Double?) As Double?
       ' The value passes through once the snapshot timer has been created, even after
       ' StopRequestingPositions pauses it, or for a pseudo user. Otherwise the result is Nothing.
       If _snapshottimer IsNot Nothing OrElse Me.UserType = UserType.PseudoUser Then
           Return unrealized
       Else
           Return Nothing
       End If
   End Function

    Public Overridable Sub ClearPositions(Optional ByVal clearGrids As Boolean = False)

        ' When clearGrids is True, every held position is unsubscribed by treating its new amount
        ' as 0. Positions with amount 0 cause no call. The tracker is cleared in either case.
        If clearGrids Then

            For Each userPositions As Generic.Dictionary(Of String, TradeBaseClasses.positionItem) In _positionTracker.CurrencyHash.Values
                For Each pos As positionItem In userPositions.Values
                    ChangeSubscriptionPossibly(pos.Currency, pos.Amount, 0)
                Next
            Next
        End If
        _positionTracker.Clear()
    End Sub

    ''' <summary>
    ''' Handler for the tracker's ClearLeverageEvent. It forces the global leverage table to
    ''' refresh.
    ''' </summary>
    Private Sub ClearLeverage()
        ClsGlobalConfig.GridManager.UpdateLeverageTable(True)
    End Sub

    Public Sub AddCurrencies(ByRef cpi() As CurrencyPairInformation)

        ' The list is rebuilt from scratch on each call. Entries that are Nothing are skipped, and
        ' a pair that appears twice keeps its first CurrencyPairInformation.
        _availableCurrencies.Clear()
        _sortedCurrencies.Clear()

        For Each cp As CurrencyPairInformation In cpi
            If cp IsNot Nothing Then
                Dim curpair As String = cp.currencyPair.base & "/" & cp.currencyPair.term
                If curpair.Contains("XAU") Then
                    _hasGold = True
                End If
                If curpair.Contains("XAG") Then
                    _hasSilver = True
                End If

                If _availableCurrencies.ContainsKey(curpair) = False Then
                    _availableCurrencies.Add(curpair, cp)
                    _sortedCurrencies.Add(curpair)

                    ' The shared ClientManager list is only added to, never cleared here, so it
                    ' collects the pairs offered to every client.
                    If ClientManager.AllAvailableCurrencies.Contains(curpair) = False Then
                        ClientManager.AllAvailableCurrencies.Add(curpair)
                    End If
                End If
            End If
        Next

        ' The displayed currency list is refreshed only when a client selector exists.
        If ClsGlobalConfig.ClientManager.ClientSelector IsNot Nothing Then
            ClsGlobalConfig.TradeDisplayManager.ShowAvailableCurrenciesFromLayout()
        End If
        _sortedCurrencies.Sort()
    End Sub

    Public Overloads Sub AddBalanceInformation(ByVal financialstatus As Integer, ByVal homeccy As String, ByVal marginratio As String,
                                               ByVal endcash As String)
        ' Parsed with US number formatting that allows only a leading sign and a decimal point.
        ' "-1234.50" parses, but "1,234.50" throws a FormatException because thousands separators
        ' are not allowed. The other parameters are not used.
        PositionTracker.AccountBalance = Decimal.Parse(endcash, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
        ProcessAccountInfoChanges(True)
    End Sub

    Public Overloads Sub AddBalanceInformation(ByVal info As Utilities.BalanceInformation)
        ' A Nothing info is ignored. The balance and the forced account update come before
        ' _accountStatus is set, so code run by that update still sees the previous status.
        If info IsNot Nothing Then
            PositionTracker.AccountBalance = info.accountBalance
            ProcessAccountInfoChanges(True)
            _accountStatus = info.accountStatus
            ClsGlobalConfig.SetHomeCurrency()
        End If
    End Sub

    ''' <summary>
    ''' Subscriptions change only when the amount crosses zero. 0 to 100000 subscribes and 100000 to
    ''' 0 unsubscribes; 100000 to 50000, or 0 to 0, does nothing. Home-currency feeds follow the
    ''' same rule when the tracker works in home-based mode.
    ''' </summary>
    Protected Sub ChangeSubscriptionPossibly(ByVal currency As String, ByVal currentAmount As Double, ByVal newAmount As Double)
        ' See if we should subscribe for data
        If newAmount = 0 AndAlso currentAmount <> 0 Then
            ClsGlobalConfig.InstrumentModelManager.UnSubscribe(currency, _onDataDel)
            If _positionTracker.TrackInHomeBased Then
                ClsGlobalConfig.InstrumentModelManager.UnsubscribeHomeCurrencies(currency, _onDataDel)
            End If
        ElseIf newAmount <> 0 AndAlso currentAmount = 0 Then
            ClsGlobalConfig.InstrumentModelManager.Subscribe(currency, _onDataDel)
            If _positionTracker.TrackInHomeBased Then
                ClsGlobalConfig.InstrumentModelManager.SubscribeHomeCurrencies(currency, _onDataDel)
            End If
        End If
    End Sub

    Protected Sub UpdatePositionAmountDisplays(ByVal pos As positionItem)
        Dim currentAmount As Double
        Dim prevAmount As Double
        ' The display hook runs before the subscription check. The check uses the tracker's
        ' cumulative previous and current absolute amounts for the whole currency pair, not this
        ' single position's amount.
        DisplayPositionSizeUpdate(pos)
        prevAmount = _positionTracker.CumulativePositionInfo(pos.Currency).AbsolutePreviousAmount
        currentAmount = _positionTracker.CumulativePositionInfo(pos.Currency).AbsoluteAmount

        ChangeSubscriptionPossibly(pos.Currency, prevAmount, currentAmount)

    End Sub

    ''' <summary>
    ''' Empty in the base class. UpdatePositionAmountDisplays calls it for each position whose size
    ''' changed.
    ''' </summary>
    Public Overridable Sub DisplayPositionSizeUpdate(ByRef posItem As positionItem)

    End Sub

    Public Sub AddDoneTrades(ByRef response As tradeSummaryResponse, ByVal currentTradeDate As DateTime)
        ' Nothing happens, not even the commission request, unless the response reports at least
        ' one trade. If the count is positive but the trade array is Nothing, commissions are
        ' still requested.
        If response.nbTradesFound > 0 Then

            If response.trade IsNot Nothing Then
                For Each t As Trade In response.trade
                    ' Both fully done trades and trades cancelled after a partial fill are
                    ' recorded.
                    If t.status = TradeStatus.ACCEPTED OrElse t.howCancelled = TradeHowCancelled.partialFillCancel Then
                        _doneTrades.Add(t)
                        Dim userid As String = Session.userID
                        If t.howCreated = TradeHowCreated.subUserCopiedTrade Then 'need to change the user id to where the trade was copied to
                            userid = t.party 'for sub user copy, the party is the sub user that receieved the copy
                        End If
                        ClsGlobalConfig.GridManager.ReceivedTradeSummary(t, userid)
                        ' The buy/sell flag is mapped to the FIX side, and the amount is sent as
                        ' an absolute value, so sells are marked by side rather than sign.
                        ClsGlobalConfig.TradeDisplayManager.AddExecution(t.tradeDateTime, t.rate, t.currencyPair.base & "/" & t.currencyPair.term, t.tradeId, CType(IIf(t.buySell = BuySell.buy, QuickFixEngineConstants.SideType.BUY, QuickFixEngineConstants.SideType.SELL), QuickFixEngineConstants.SideType), Math.Abs(t.amount))
                    End If
                Next
            End If

            ' The commission request covers exactly one day: both ends of the period are
            ' currentTradeDate, and the Specified flags make sure both dates are sent.
            Dim req As New mmTradeCommissionRequest
            req.requestPeriod = New DatePeriod()
            req.requestPeriod.begin = currentTradeDate
            req.requestPeriod.end = currentTradeDate
            req.requestPeriod.beginSpecified = True
            req.requestPeriod.endSpecified = True

            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.COMMISSIONS, ClsGlobalConfig.ClientManager.GetPropertiesKey) Then
                'request the commission information
                RemoveHandler ClsGlobalConfig.Connection.ReceivedMMCommissionReport, AddressOf OnCommissionRequestCompleted
                AddHandler ClsGlobalConfig.Connection.ReceivedMMCommissionReport, AddressOf OnCommissionRequestCompleted
                ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.WebGetCommissions, req)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only maker and nonSpecific have their own mapping; every other type, including taker,
    ''' becomes taker.
    ''' </summary>
    Private Function ConvertCommissionType(ByVal commType As CommissionType) As QuickFixEngineConstants.TempCommissionType
        Select Case commType
            Case CommissionType.maker
                Return QuickFixEngineConstants.TempCommissionType.maker
            Case CommissionType.nonSpecific
                Return QuickFixEngineConstants.TempCommissionType.nonSpecific
            Case Else
                Return QuickFixEngineConstants.TempCommissionType.taker
        End Select
    End Function

    Private Sub OnCommissionRequestCompleted(ByRef tcr As tradeCommissionResponse)
        Try
            ' Each commission line is passed on with no user object and DateTime.MinValue as its
            ' time.
            If tcr.commissionDetails IsNot Nothing Then
                For Each item As commissionDetails In tcr.commissionDetails
                    ClsGlobalConfig.ClientManager.ReceivedCommissionUpdate(Nothing, item.commissionCurrency, item.tradeId, item.commissionAmount,
                                                                      DateTime.MinValue, item.commissionDescription, ConvertCommissionType(item.commissionType))
                Next
            Else
                ' Message precedence: the first error's reason if the error array has entries; the
                ' generic text if the array is empty; the "No data returned" text if the array is
                ' Nothing.
                Dim msg As String = "Error in onCommissionRequestCompleted"
                If tcr.commissionError IsNot Nothing Then
                    If tcr.commissionError.Length > 0 Then
                        msg = tcr.commissionError(0).errorReason
                    End If
                Else
                    msg = "No data returned in onCommissionRequestCompleted"
                End If
                logger.AddLine(logger.MessageType.fail, "Client/OnCommissionRequestCompleted: " & msg)
            End If
            ' The handler is detached after a response has been handled. An exception before this
            ' line leaves it attached until AddDoneTrades removes and adds it again.
            RemoveHandler ClsGlobalConfig.Connection.ReceivedMMCommissionReport, AddressOf OnCommissionRequestCompleted
        Catch ex As Exception
            logger.AddLine(logger.MessageType.exception, "Exception in Client/OnCommissionRequestCompleted: " & ex.Message & vbNewLine &
                           ex.StackTrace)
        End Try
    End Sub

    Public Sub AddAccountInfo(ByVal info As AccountDetails)
        ' The thresholds start at -1000, so a threshold type the margin group leaves out keeps
        ' this value. With SelloutPercent at -1000, the CanThisBeTraded limit becomes 1001, so
        ' sell-out never blocks a trade.
        PositionTracker.AlertPercent = -1000
        PositionTracker.LiquidatePercent = -1000
        PositionTracker.SelloutPercent = -1000

        If info.marginGroup IsNot Nothing Then

            If info.marginGroup.resolutionThreshold IsNot Nothing Then
                For i As Integer = 0 To info.marginGroup.resolutionThreshold.Length - 1
                    SetResolutionThreshHold(info.marginGroup.resolutionThreshold(i).threshold, info.marginGroup.resolutionThreshold(i).thresholdType)
                Next
            End If

            ' Ratios are cleared only when a margin group is present. Without one, the existing
            ' ratios and thresholds set by earlier calls stay.
            PositionTracker.ClearMarginRatios()

            PositionTracker.DefaultMarginRatio = info.marginGroup.defaultMarginRate

            If info.marginGroup.marginRate IsNot Nothing Then
                For i As Integer = 0 To info.marginGroup.marginRate.Length - 1
                    Dim curPair As String = info.marginGroup.marginRate(i).base & "/" & info.marginGroup.marginRate(i).term
                    ' Explicit rates are kept only for pairs already in AvailableCurrencies, so
                    ' AddCurrencies must run before this method. Every offered pair without an
                    ' explicit rate then gets defaultMarginRate.
                    If AvailableCurrencies.ContainsKey(curPair) Then
                        PositionTracker.AddMarginRatio(curPair, info.marginGroup.marginRate(i).rate)
                    End If
                Next
            End If

            'Now make sure that all the currencies that our broker offers have margin ratios set up
            Dim e As IDictionaryEnumerator = _availableCurrencies.GetEnumerator
            Dim pair As String
            While e.MoveNext
                pair = CStr(e.Key)
                If PositionTracker.MarginRatios.ContainsKey(pair) = False Then
                    PositionTracker.AddMarginRatio(pair, info.marginGroup.defaultMarginRate)
                End If
            End While

        End If
        ' Initialized must be set before the forced update, because AccountInfoChanged raises its
        ' event only once this flag is True.
        PositionTracker.Initialized = True
        ProcessAccountInfoChanges(True)
        AccountDetails = info

        ClsGlobalConfig.GridManager.UpdateMarginTables(Me)

        ' "NET" or Nothing gives Net and "SUPER_HEDGE" gives SuperHedge. Any other text, including
        ' an empty string or a misspelling, gives Hedge.
        If info.tradingMode = "NET" OrElse info.tradingMode Is Nothing Then
            'default mode
            Me.TradingMode = TradingMode.Net
        ElseIf info.tradingMode = "SUPER_HEDGE" Then
            Me.TradingMode = TradingMode.SuperHedge
        Else
            Me.TradingMode = TradingMode.Hedge
        End If
        If info.homeCurrency <> String.Empty Then
            HomeCurrency = info.homeCurrency
        End If

        ' Utils.CurrencySymbol supplies a code point. It is converted to a string, and CChar keeps
        ' its first character.
        HomeCurrencySymbol = CChar(Char.ConvertFromUtf32(Utilities.Utils.CurrencySymbol(info.homeCurrency)))

        ' Enabled is applied last, so an Enable override sees the margin, mode and currency
        ' settings already in place.
        Enabled = info.enabled
    End Sub

    ''' <summary>
    ''' Thresholds arrive as whole percents and are stored as fractions: 30 becomes 0.3. Because 30
    ''' / 100 is floating division in VB, the fraction is not cut to 0. Unknown types are ignored.
    ''' </summary>
    Private Sub SetResolutionThreshHold(ByVal threshHoldValue As Integer, ByVal threshHoldType As ResolutionThresholdThresholdType)
        Select Case threshHoldType
            Case ResolutionThresholdThresholdType.alertPercent
                PositionTracker.AlertPercent = threshHoldValue / 100
            Case ResolutionThresholdThresholdType.liquidatePercent
                PositionTracker.LiquidatePercent = threshHoldValue / 100
            Case ResolutionThresholdThresholdType.selloutPercent
                PositionTracker.SelloutPercent = threshHoldValue / 100
        End Select
    End Sub

    Public Overridable Function GetMarginInfoIfTraded(ByVal curPair As String, ByVal amt As ULong, ByVal pos As QuickFixEngineConstants.SideType,
                                                      ByVal positionId As String) As MarginInfo
        ' The price is taken in home currency for the given side. The tracker uses it to work out
        ' the used-margin fraction after the proposed trade.
        Dim price As Double = _positionTracker.GetPriceInHomeCurrency(curPair, pos)
        Dim ifTradedPercentMargin As Double

        ifTradedPercentMargin = _positionTracker.GetPercentMarginUsedIfTraded(curPair, amt, price, pos, positionId)
        ' The current margin comes from the account-wide used fraction, 1 - Available /
        ' AccountValue. The after-trade status and the trade-allowed flag both come from the
        ' if-traded fraction.
        _marginInfo.currentMargin = _positionTracker.GetMarginStatus(GetPercentMarginUsed(curPair))
        _marginInfo.ifTradedMargin = _positionTracker.GetMarginStatus(ifTradedPercentMargin)
        _marginInfo.tradeAllowedWithMargin = _positionTracker.GetTradeAllowedStatus(ifTradedPercentMargin)

        ' The MarginInfo property also refreshes the used, available, threshold, value, unrealized
        ' and balance fields on the same shared object before returning it.
        Return MarginInfo
    End Function

    Public Overridable Function CanThisBeTraded(ByVal order As BaseOrderType) As Boolean
        Dim amt As ULong
        ' A replaced order is checked using its replacement size rather than its original size.
        If order.Replaced Then
            amt = order.ReplacedSize
        Else
            amt = order.Size
        End If
        Dim price As Double = _positionTracker.GetPriceInHomeCurrency(order.CurrencyPair, order.Side)
        Dim ifTradedPercentMargin As Double
        Dim positionId As String
        ' For close or protect orders, SecondaryClOrdID names the position being acted on, so the
        ' tracker can judge the effect on that position. Other orders use an empty id.
        If IsCloseOrProtectOrder(order) Then
            positionId = order.SecondaryClOrdID
        Else
            positionId = String.Empty
        End If
        ifTradedPercentMargin = _positionTracker.GetPercentMarginUsedIfTraded(order.CurrencyPair, amt, price, order.Side, positionId)
        ' A trade is refused only when it would reach the sell-out level and also raise usage
        ' above the current level. With SelloutPercent 0.2 the limit is 0.8: if usage is now 0.25,
        ' a trade giving 0.85 is refused. If usage is already 0.9, a trade that brings it down to
        ' 0.82 is allowed, because it does not raise usage.
        If (ifTradedPercentMargin >= (1 - _positionTracker.SelloutPercent)) AndAlso (ifTradedPercentMargin > (1 - UsedMarginRatio)) Then


            'That trade will get you into show ID trouble
            Return False

        End If
        Return True
    End Function

    ''' <summary>
    ''' Empty in the base class; derived classes provide the position retrieval.
    ''' </summary>
    Public Overridable Sub RetrieveAllPositions()
    End Sub

    ''' <summary>
    ''' Positions with amount 0 stay in the tracker's collection, so only non-zero amounts are
    ''' counted.
    ''' </summary>
    Public Overridable Function NumberOfPositions() As Integer
        Dim num As Integer = 0
        For Each p As positionItem In PositionTracker.Positions.Values
            If p.Amount <> 0 Then
                num += 1
            End If
        Next
        Return num
    End Function

    Public Sub MakePositionSnapShotRequest()

        ' The timer is created only in margin mode and only once. After StopRequestingPositions
        ' pauses it, the field stays set, so this method does not restart it.
        If ClsGlobalConfig.UsingMargin AndAlso _snapshottimer Is Nothing Then
            'request the current positions via snapshot, prevents the need to refresh
            _snapshottimer = New Threading.Timer(AddressOf OnPositionSnapshot,
                                                 Nothing, PositionSnapShotTimeout, PositionSnapShotTimeout)
        End If
    End Sub

    ''' <summary>
    ''' This method is meant to be called by derived classes, rather than other classes
    ''' Classes call ProcessEnableUser instead
    ''' </summary>
    Public Sub StopRequestingPositions()
        If _snapshottimer IsNot Nothing Then
            ' The timer is paused, not disposed, so it can be resumed later with Change.
            _snapshottimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
        End If
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread each minute. It requests a snapshot unless the mode is
    ''' ClientSelector and the user is an admin; in that case it pauses its own timer.
    ''' </summary>
    Private Sub OnPositionSnapshot(state As Object)
        If ClsGlobalConfig.Mode <> UserModeType.ClientSelector OrElse UserType <> Utilities.UserType.admin Then
            ClsGlobalConfig.QuickFixEngine.RequestSnapshotOnlyForPositionNotifications()
        Else 'stop requesting since admin 2.0 will direct the positions controller to update itself
            StopRequestingPositions()
        End If
    End Sub

    Public ReadOnly Property Equity() As Decimal
        Get
            Return PositionTracker.AccountValue
        End Get
    End Property

    ''' <summary>
    ''' Account value minus margin in use. This can be negative when more margin is used than the
    ''' account is worth.
    ''' </summary>
    Public ReadOnly Property AvailableForTrading() As Decimal
        Get
            Return CDec(PositionTracker.AccountValue - UsedForMargin)
        End Get
    End Property

    ''' <summary>
    ''' Each read overwrites these fields on the shared _marginInfo instance and returns that same
    ''' object.
    ''' </summary>
    Public ReadOnly Property MarginInfo() As MarginInfo
        Get
            _marginInfo.used = UsedForMargin
            _marginInfo.alertPercent = _positionTracker.AlertPercent
            _marginInfo.liquidatePercent = _positionTracker.LiquidatePercent
            _marginInfo.selloutPercent = _positionTracker.SelloutPercent
            _marginInfo.available = CDbl(AvailableForTrading)
            _marginInfo.accountValue = CDbl(_positionTracker.AccountValue)
            _marginInfo.unrealized = _positionTracker.UnrealizedPLHome
            _marginInfo.accountBalance = CDbl(_positionTracker.AccountBalance)
            Return _marginInfo
        End Get
    End Property

    ''' <summary>
    ''' curPair does not affect the result. Example: value 10000 with 7500 available gives 0.25. A
    ''' zero account value gives 0.
    ''' </summary>
    Public Function GetPercentMarginUsed(ByVal curPair As String) As Double
        If _positionTracker.AccountValue = 0 Then
            Return 0
        Else
            Return 1 - (AvailableForTrading / _positionTracker.AccountValue)
        End If
    End Function

    ''' <summary>
    ''' Despite the name, this is the available share: AvailableForTrading / AccountValue. Example:
    ''' 7500 / 10000 = 0.75. It is 0 when the account value is zero.
    ''' </summary>
    Public ReadOnly Property UsedMarginRatio() As Decimal
        Get
            If _positionTracker.AccountValue <> 0 Then
                Return AvailableForTrading / _positionTracker.AccountValue
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Like NumberOfPositions, flat entries are skipped. The loop stops at the first non-zero
    ''' amount.
    ''' </summary>
    Public Overridable Function HasPositions() As Boolean
        For Each p As positionItem In PositionTracker.Positions.Values
            If p.Amount <> 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Ids ending in "P" or "C" count as protect or close orders. A Nothing ClientOrderId makes
    ''' EndsWith throw.
    ''' </summary>
    Private Shared Function IsCloseOrProtectOrder(ByVal order As BaseOrderType) As Boolean
        Dim iD As String = order.ClientOrderId
        Return iD.EndsWith("P") Or iD.EndsWith("C") Or iD.EndsWith("OC")
    End Function

End Class
