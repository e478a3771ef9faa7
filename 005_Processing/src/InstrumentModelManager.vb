Imports System.Collections.Generic
Imports HierarchicalGrid
Imports Utilities
Imports Utilities.QuickFixEngine
Imports Views
Imports ProChart.Chart.DataEngine
Imports TradeBaseClasses

''' <summary>
''' Keeps one InstrumentModel per currency pair, created on first request, and reference-counts
''' subscribers. The FIX engine is subscribed to a pair on first use and unsubscribed on last
''' release. Engine market data is moved onto the UI thread through DelegateForm and fed to the
''' pair's data storage.
''' </summary>
Public Class InstrumentModelManager
    Inherits CurrencyMgr

    ''' <summary>
    ''' Keyed by currency pair. Entries are added by GetCurrency and never removed here, so a
    ''' model outlives its subscriptions.
    ''' </summary>
    Private _instrumentModels As Dictionary(Of String, InstrumentModel)
    Public Const NoIntersection As Integer = -1
    Private _viewChartChecked As Boolean
    Const FIRST_REFERENCE As Integer = 1
    ''' <summary>
    ''' Currency codes filled by callers through Metals. A pair whose base or term currency is
    ''' listed becomes a Metal instrument when its model is first created.
    ''' </summary>
    Private _metals As New ArrayList
    Private _allowTrades As Boolean = True
    Public Event ProcessedMarketUpdateEvent(ByVal ccy As String)
    Private Delegate Sub OnPriceUpdateDel(ByVal m As ArrayList)
    ''' <summary>
    ''' Used by OnMarketUpdate to re-enter itself on the UI thread.
    ''' </summary>
    Private _del As New OnPriceUpdateDel(AddressOf OnMarketUpdate)
    ''' <summary>
    ''' Per-pair list of the real-time delegates passed to Subscribe, one entry per call. A delegate
    ''' is unregistered only when its last entry is removed.
    ''' </summary>
    Private _realtimeupdaters As New Dictionary(Of String, List(Of OnDataUpdate))

    ''' <summary>
    ''' Set when the FIX session logs out and consumed by the next logon, to fill the data gap
    ''' between them.
    ''' </summary>
    Private _loggedOffTime As Nullable(Of DateTime)

    Public Sub New()
        ' The handlers are attached here, so ClsGlobalConfig.QuickFixEngine and ChartContainer
        ' must already exist when this is constructed.
        AddHandler ClsGlobalConfig.QuickFixEngine.MarketDataEvent, AddressOf OnMarketUpdate
        AddHandler ClsGlobalConfig.ChartContainer.TimeIntervalAddedEvent, AddressOf TimeIntervalAdded
        AddHandler ClsGlobalConfig.QuickFixEngine.ActiveOrderEvent, AddressOf OnActiveOrderEvent
        AddHandler ClsGlobalConfig.QuickFixEngine.FixLogOutEvent, AddressOf OnFixLogout
        AddHandler ClsGlobalConfig.QuickFixEngine.FixLogOnAndTradeSsnOpenEvent, AddressOf OnFixLogon

        _instrumentModels = New Dictionary(Of String, InstrumentModel)
    End Sub

    Public Property ViewChartChecked() As Boolean
        Get
            Return _viewChartChecked
        End Get
        Set(ByVal v As Boolean)
            _viewChartChecked = v
        End Set
    End Property

    Public ReadOnly Property Metals() As ArrayList
        Get
            Return _metals
        End Get
    End Property

    Public Property AllowTrades() As Boolean
        Get
            Return _allowTrades
        End Get
        Set(ByVal v As Boolean)
            ' Pushes the value to every existing model. GetCurrency copies it again on each
            ' fetch, so models created later also get it.
            _allowTrades = v
            For Each i As InstrumentModel In _instrumentModels.Values
                i.AllowTrades = v
            Next
        End Set
    End Property

    Public Overrides ReadOnly Property AvailableCurrencyPairs() As Dictionary(Of String, CurrencyPairInformation)
        Get
            Return ClsGlobalConfig.ClientManager.ActiveClient.AvailableCurrencies
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when the pair is not in the active client's available pairs, even if a
    ''' model already exists for it. Otherwise it returns the cached model, or creates and
    ''' caches one.
    ''' </summary>
    Public Overrides Function GetCurrency(ByVal currency As String) As CurrencyItem
        Dim i As InstrumentModel = Nothing
        Dim instType As InstrumentType
        If AvailableCurrencyPairs.ContainsKey(currency) Then
            If _instrumentModels.ContainsKey(currency) Then
                i = _instrumentModels(currency)
            Else
                If _metals.Contains(Utils.BaseCurrency(currency)) OrElse _metals.Contains(Utils.TermCurrency(currency)) Then
                    ' Without a metal match, instType keeps its default value.
                    instType = InstrumentType.Metal
                End If
                i = New InstrumentModel(currency, instType)
                _instrumentModels(currency) = i
            End If
            If i IsNot Nothing Then
                i.AllowTrades = AllowTrades
            End If
        End If
        Return i
    End Function

    Public Function Contains(ByVal currency As String) As Boolean
        Return _instrumentModels.ContainsKey(currency)
    End Function

    Public Sub Shutdown()
        ' Engine subscriptions are dropped before the models are shut down.
        UnsubscribeToAllCurrencies()
        For Each instrument As InstrumentModel In _instrumentModels.Values
            instrument.Shutdown()
        Next
    End Sub

    Private Delegate Sub ReSubscribeDel()
    ''' <summary>
    ''' When called off the UI thread, it queues itself on DelegateForm and returns at once. On
    ''' the UI thread it re-subscribes every known model with the engine, whatever its
    ''' ReferenceCount, and changes no counts.
    ''' </summary>
    Public Sub ReSubscribe()
        If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New ReSubscribeDel(AddressOf ReSubscribe)
            ClsGlobalConfig.DelegateForm.BeginInvoke(d)
        Else
            For Each inst As InstrumentModel In _instrumentModels.Values
                ClsGlobalConfig.QuickFixEngine.Subscribe(inst.Currency, inst.MarketDepth)
            Next
        End If
    End Sub

    Public Sub OnActiveOrderEvent(ByVal ccy As String, ByVal neworder As Boolean)
        ' An active order counts as a subscriber: a new order adds a reference to its pair,
        ' and any other event releases one.
        If neworder Then
            Subscribe(ccy)
        Else
            UnSubscribe(ccy)
        End If
    End Sub

    ''' <summary>
    ''' A pair that is not available returns Nothing and is recorded in UnSubscribedCurrencies.
    ''' </summary>
    Public Overrides Function Subscribe(ByVal currencyPair As String, Optional ByVal realtimeupdateDel As OnDataUpdate = Nothing) As CurrencyItem
        'Create an instrument if it does not exist or return the current instrument.
        Dim i As InstrumentModel = DirectCast(GetCurrency(currencyPair), InstrumentModel)

        'Subscribe returned an instrument.
        If i IsNot Nothing Then

            'Tell quickfix to start retrieving marketdepth and order updates.
            If realtimeupdateDel IsNot Nothing Then
                If Not _realtimeupdaters.ContainsKey(currencyPair) Then
                    _realtimeupdaters.Add(currencyPair, New List(Of OnDataUpdate))
                End If
                ' Each call with a delegate registers it again for bid and ask refreshes,
                ' while the list keeps one entry for each such call outstanding.
                _realtimeupdaters(currencyPair).Add(realtimeupdateDel)
                'Register the delegate with the instrument model.
                i.DataStorage.RegisterForData(Me, realtimeupdateDel, DataUpdateType.BidRefresh)
                i.DataStorage.RegisterForData(Me, realtimeupdateDel, DataUpdateType.AskRefresh)
            End If

            'Create the subscription if this is the first time.
            If i.ReferenceCount = 0 Then
                ClsGlobalConfig.QuickFixEngine.Subscribe(currencyPair, i.MarketDepth)
            End If

            'Increment reference count for the number of items that require this instrument.
            i.ReferenceCount += 1

        Else
            'Tell the clientmanager to wait for the instrument to load during logon or reset.
            ClsGlobalConfig.UnSubscribedCurrencies.Add(currencyPair)
        End If

        Return i
    End Function

    Public Overrides Sub UnableToSubscribe()
        ' Asks the active client for a position snapshot.
        ClsGlobalConfig.ClientManager.ActiveClient.MakePositionSnapShotRequest()
    End Sub

    Public Overrides Sub UnsubscribeToAllCurrencies()
        ' Drops every engine subscription but leaves each ReferenceCount and _realtimeupdaters
        ' unchanged.
        For Each i As InstrumentModel In _instrumentModels.Values
            ClsGlobalConfig.QuickFixEngine.Unsubscribe(i.Currency, i.MarketDepth)
        Next
        ClsGlobalConfig.ClientManager.ActiveClient.StopRequestingPositions()

    End Sub

    ''' <summary>
    ''' Pairs with no model are ignored. The delegate given in this call is unregistered for bid
    ''' and ask only when no outstanding Subscribe call for the pair still uses it.
    ''' </summary>
    Public Overrides Sub UnSubscribe(ByVal currencypair As String, Optional ByVal realtimeupdateDel As OnDataUpdate = Nothing)
        If _instrumentModels.ContainsKey(currencypair) Then
            Dim instrument As InstrumentModel = _instrumentModels(currencypair)
            If realtimeupdateDel IsNot Nothing AndAlso _realtimeupdaters.ContainsKey(currencypair) Then
                _realtimeupdaters(currencypair).Remove(realtimeupdateDel)
                If Not _realtimeupdaters(currencypair).Contains(realtimeupdateDel) Then
                    instrument.DataStorage.UnregisterForData(Me, realtimeupdateDel, DataUpdateType.BidRefresh)
                    instrument.DataStorage.UnregisterForData(Me, realtimeupdateDel, DataUpdateType.AskRefresh)
                End If
            End If
            ' The check runs before the decrement, so the engine is unsubscribed on the 1 to 0
            ' step.
            If instrument.ReferenceCount = 1 Then
                ClsGlobalConfig.QuickFixEngine.Unsubscribe(instrument.Currency, instrument.MarketDepth)
            End If
            instrument.ReferenceCount -= 1
        End If
    End Sub

    Public Sub OnLogOff()
        ' Every shown instrument must already have a model, because the dictionary index
        ' throws for a missing key. The same holds for the two methods below.
        Dim c As List(Of String) = ClsGlobalConfig.InstrumentContainerPresenter.AllShownInstruments()
        For i As Integer = 0 To c.Count - 1
            Dim currpanel As InstrumentModel = _instrumentModels(c(i))
            currpanel.ClearData()
            ClsGlobalConfig.InstrumentContainerPresenter.ClearViews()
            currpanel.LoggedOn = False
        Next
    End Sub

    Public Overrides ReadOnly Property HomeCurrency() As String
        Get
            Dim client As Client = ClsGlobalConfig.ClientManager.ActiveClient
            Return client.HomeCurrency
        End Get
    End Property

    Public Sub ChangeDefaultTradeAmounts()
        Dim c As List(Of String) = ClsGlobalConfig.InstrumentContainerPresenter.AllShownInstruments()
        For i As Integer = 0 To c.Count - 1
            Dim instrument As InstrumentModel = _instrumentModels(c(i))
            instrument.SetDefaultTradeAmount()
        Next

    End Sub

    Public Sub ChangeMarketSlippage()
        Dim c As List(Of String) = ClsGlobalConfig.InstrumentContainerPresenter.AllShownInstruments()
        For i As Integer = 0 To c.Count - 1
            Dim instrument As InstrumentModel = _instrumentModels(c(i))
            instrument.SetMarketSlippage()
        Next
    End Sub

    ''' <summary>
    ''' Gives up if the form is closing. Otherwise it moves the call onto the UI thread and
    ''' applies the batch to its pair's model. The first item's pair stands for the whole batch,
    ''' so marketItems must not be empty.
    ''' </summary>
    Public Sub OnMarketUpdate(ByVal marketItems As ArrayList)
        Try

            If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso (ClsGlobalConfig.DelegateForm.Disposing Or ClsGlobalConfig.DelegateForm.IsDisposed) Then
                Exit Sub
            End If

            If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
                ' BeginInvoke queues the call and returns, and the method runs again on the UI
                ' thread with the same batch.
                ClsGlobalConfig.DelegateForm.BeginInvoke(_del, marketItems)
                Exit Sub
            End If

            Dim currencyPair As String = DirectCast(marketItems(0), MarketDataItem).CurrencyPair

            ' Contains is checked instead of calling GetCurrency directly, so ticks for pairs
            ' without a model never create one.
            If Contains(currencyPair) Then
                Dim currItem As InstrumentModel = DirectCast(GetCurrency(currencyPair), InstrumentModel)
                currItem.DataStorage.ProcessMarketDataItems(marketItems)
                ' Listeners are told only after the model's storage has processed the batch.
                RaiseEvent ProcessedMarketUpdateEvent(currencyPair)
            End If

        Catch ex As Exception
            ' Errors raised while the form is closing are not logged.
            If ClsGlobalConfig.DelegateForm Is Nothing OrElse Not ClsGlobalConfig.DelegateForm.Disposing Then
                Foundation.logger.AddLine(Foundation.logger.MessageType.Error, "Exception in QuickFix/OnBidUpdate: " & ex.Message & ControlChars.CrLf & ex.StackTrace)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Adds the new chart interval to each model's storage, then loads historic data from the
    ''' date string that AddGraphTime returns. Every model's DataStorage must be a
    ''' ClsDataStorage.
    ''' </summary>
    Private Sub TimeIntervalAdded(ByVal amount As Integer, ByVal incrementType As Utilities.TimeIncrement)
        For Each item As InstrumentModel In _instrumentModels.Values
            Dim curritem As DataStorage.ClsDataStorage = DirectCast(item.DataStorage, DataStorage.ClsDataStorage)
            Dim datestring As String = curritem.AddGraphTime(amount, incrementType)
            curritem.PopulateWithHistoricData(datestring)
        Next
    End Sub


    ''' <summary>
    ''' When a logout time was recorded, each model fetches the data gap since then. The time is
    ''' cleared afterwards, so a logon with no prior logout fetches nothing.
    ''' </summary>
    Public Sub OnFixLogon()
        For Each item As InstrumentModel In _instrumentModels.Values
            If Me._loggedOffTime.HasValue Then
                item.RetrieveGappedData(Me._loggedOffTime)
            End If
        Next
        Me._loggedOffTime = Nothing
    End Sub

    Private Sub OnFixLogout(ByVal reason As String)
        ' Stored in UTC. A second logout before the next logon overwrites it with the later
        ' time.
        Me._loggedOffTime = DateTime.UtcNow
    End Sub

End Class
