Imports System.Windows.Forms
Imports Views
Imports Models
Imports Utilities
Imports TradeBaseClasses

Public Class InstrumentDisplayContainerPresenter : Implements IPresenter
    ''' <summary>
    ''' Shared with the instrument-viewed and attributes models. The constructor registers these
    ''' delegates, and the fields keep a reference to each one for as long as the presenter lives.
    ''' </summary>
    Private ReadOnly _view As IInstrumentDisplayContainerView
    Private ReadOnly _viewChangedDelegate As Models.ViewChangedDel
    Private ReadOnly _viewClearedDelegate As ViewClearedDel
    Private ReadOnly _attributesChangedDelegate As Models.AttributeChangedDel
    ''' <summary>
    ''' Only AddTile reads this flag. When it is False, a newly added tile does not trigger
    ''' SetFirstTileActive.
    ''' </summary>
    Private _enableSetActive As Boolean = True
    Private _activePanel As String

    ''' <summary>
    ''' The presenter publishes itself as the global container presenter before registering its
    ''' callbacks. SetFirstTileActive reads ActivePanel through that global rather than through Me.
    ''' </summary>
    Public Sub New(ByVal view As IInstrumentDisplayContainerView)
        ClsGlobalConfig.InstrumentContainerPresenter = Me
        _view = view
        _viewChangedDelegate = New Models.ViewChangedDel(AddressOf InstrumentViewedChanged)
        ClsGlobalConfig.InstrumentViewedModel.RegisterForViewChange(Me, _viewChangedDelegate)
        _viewClearedDelegate = New ViewClearedDel(AddressOf RemoveAllTiles)
        ClsGlobalConfig.InstrumentViewedModel.RegisterForViewClear(Me, _viewClearedDelegate)
        _attributesChangedDelegate = New Models.AttributeChangedDel(AddressOf AttributesChanged)
        ClsGlobalConfig.AttributesModel.RegisterForAttributes(Me, _attributesChangedDelegate)
    End Sub

    ''' <summary>
    ''' Blanks the position and bid and offer sizes on every tile. The tiles themselves stay in the
    ''' view.
    ''' </summary>
    Public Sub ClearViews()
        For i As Integer = 0 To _view.Count - 1 Step 1
            _view.ItemAt(i).Position = positionItem.NO_POSITION
            _view.ItemAt(i).BidSize = String.Empty
            _view.ItemAt(i).OfferSize = String.Empty
        Next
    End Sub

    ''' <summary>
    ''' The tile is removed and disposed first. The pair is dropped from the viewed model only when
    ''' no other tile still shows it.
    ''' </summary>
    Public Sub ViewCloseButtonClicked(ByVal tile As IInstrumentDisplayView)
        RemoveTile(tile)
        If _view.Find(tile.CurrencyPair) Is Nothing Then                            ' we removed last display for this instrument
            ClsGlobalConfig.InstrumentViewedModel.Remove(Me, tile.CurrencyPair)
        End If
    End Sub

    Public Property ActivePanel() As String
        Get
            Return _activePanel
        End Get
        Set(ByVal value As String)
            If _activePanel IsNot Nothing Then
                Dim activeTile As IInstrumentDisplayView = Find(_activePanel)
                If activeTile IsNot Nothing Then
                    activeTile.Active = False
                End If
            End If
            _activePanel = value
            If value IsNot Nothing Then
                Dim activeTile As IInstrumentDisplayView = Find(_activePanel)
                activeTile.Active = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Iterates from the last index down to zero so that each removal leaves the lower indices
    ''' valid. Relocation is switched off for the whole batch. The view is empty afterwards, so
    ''' SetFirstTileActive takes its empty branch unless an active panel is still set.
    ''' </summary>
    Private Sub RemoveAllTiles()
        If _view.Count = 0 Then
            Exit Sub
        End If
        _view.RelocateInstruments = False
        For i As Integer = _view.Count - 1 To 0 Step -1
            RemoveTile(_view.ItemAt(i))
        Next
        _view.RelocateInstruments = True
        SetFirstTileActive()
    End Sub

    ''' <summary>
    ''' Several tiles can show the same pair. The loop repeats the lookup until Find returns
    ''' Nothing, removing one tile per pass.
    ''' </summary>
    Private Sub RemoveAllTilesForInstrument(ByVal instrument As String)
        Do While _view.Find(instrument) IsNot Nothing
            RemoveTile(_view.Find(instrument))
        Loop
    End Sub

    ''' <summary>
    ''' Charts for the pair are removed only once the last tile showing it has left the view.
    ''' Dispose comes last because the tile's CurrencyPair is still read before it.
    ''' </summary>
    Private Sub RemoveTile(ByVal tile As IInstrumentDisplayView)
        _view.Remove(tile)
        If _view.Find(tile.CurrencyPair) Is Nothing Then                                                            ' We removed the last display for the currencypair
            ClsGlobalConfig.TradeDisplayManager.RemoveAssociatedCharts(tile.CurrencyPair)                           ' Remove all charts from managers
        End If
        tile.Dispose()
    End Sub

    ''' <summary>
    ''' Unlike RemoveTile, this only takes the tile out of the view. It does not dispose it or
    ''' remove its charts, so ChangeAttached can add the same tile back later.
    ''' </summary>
    Private Sub DetachTile(ByVal tile As IInstrumentDisplayView)
        _view.Remove(tile)
    End Sub

    ''' <summary>
    ''' TileFor throws if the subscription fails, and in that case nothing is attached.
    ''' </summary>
    Public Sub AddTile(ByVal ccy As String)
        AttachTile(TileFor(ccy))
        If _view.Count = 1 Then
            ' First tile added, make it the active one
            If _enableSetActive Then SetFirstTileActive()
        End If
    End Sub

    Private Sub AttachTile(ByVal tile As IInstrumentDisplayView)
        _view.Add(tile)
    End Sub

    ''' <summary>
    ''' Affects only tiles that already exist. Tiles created later take their mode from the global
    ''' trade mode in TileFor.
    ''' </summary>
    Public WriteOnly Property OneClickMode() As Boolean
        Set(ByVal value As Boolean)
            For i As Integer = 0 To _view.Count - 1 Step 1
                _view.ItemAt(i).OneClickMode = value
            Next
        End Set
    End Property

    Public WriteOnly Property EnableSetActive() As Boolean
        Set(ByVal value As Boolean)
            _enableSetActive = value
        End Set
    End Property

    ''' <summary>
    ''' Returns only tiles whose Attached flag is set. A pair appears once per matching tile, so
    ''' duplicates are possible.
    ''' </summary>
    Public Function PanelCurrencies() As List(Of String)
        Dim instruments As New List(Of String)

        For i As Integer = 0 To _view.Count - 1 Step 1
            If _view.ItemAt(i).Attached Then instruments.Add(_view.ItemAt(i).CurrencyPair)
        Next

        Return instruments
    End Function

    ''' <summary>
    ''' Includes detached tiles as well. A pair shown in several tiles is listed several times.
    ''' </summary>
    Public Function AllShownInstruments() As List(Of String)
        Dim instruments As New List(Of String)

        For i As Integer = 0 To _view.Count - 1 Step 1
            instruments.Add(_view.ItemAt(i).CurrencyPair)
        Next
        Return instruments
    End Function

    ''' <summary>
    ''' Does nothing while any panel is marked active. Otherwise it activates the tile at index 0,
    ''' or passes Nothing to the trade display manager when no tiles remain.
    ''' </summary>
    Private Sub SetFirstTileActive()
        Dim activeCurrency As IInstrumentDisplayView
        If ClsGlobalConfig.InstrumentContainerPresenter.ActivePanel IsNot Nothing Then Exit Sub
        If _view.Count = 0 Then
            ' No active tile, reset status bar to blank and initialize DefaultAmount
            ClsGlobalConfig.TradeDisplayManager.SetActive(Nothing, "", Nothing)
        Else
            activeCurrency = _view.ItemAt(0)
            ClsGlobalConfig.TradeDisplayManager.SetActive(activeCurrency.CurrencyPair, "", Nothing)
        End If
    End Sub

    Private Function Find(ByVal instr As String) As IInstrumentDisplayView
        Return _view.Find(instr)
    End Function

    ''' <summary>
    ''' Stores the size name that TileFor later parses back with Enum.Parse, so new tiles open at
    ''' the size chosen last.
    ''' </summary>
    Public Sub ChangeSize(ByVal size As DisplaySize)
        WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.CURRENCY_DISPLAY_SIZE) = size.ToString
        _view.Size = size
    End Sub

    Public Sub HandleKeyPress(ByVal keyData As Keys)
        _view.HandleKeyPress(keyData)
    End Sub

    ''' <summary>
    ''' Callback from the viewed-instruments model. Viewing adds a single tile, while un-viewing
    ''' removes every tile for the pair.
    ''' </summary>
    Private Sub InstrumentViewedChanged(ByVal instr As String, ByVal isviewed As Boolean)
        If isviewed Then
            AddTile(instr)
        Else
            RemoveAllTilesForInstrument(instr)
        End If
    End Sub

    ''' <summary>
    ''' Returns False both when no tile shows the pair and when the first matching tile has slippage
    ''' disabled.
    ''' </summary>
    Public Function GetMarketSlippageEnabled(ByVal ccy As String) As Boolean
        ' Get the tile for the currency pair requested.
        Dim tile As IInstrumentDisplayView = _view.Find(ccy)
        If tile Is Nothing OrElse Not GetMarketSlippageEnabled(tile) Then Return False
        Return True
    End Function

    Public Function GetMarketSlippageEnabled(ByVal view As IInstrumentDisplayView) As Boolean
        Return view.MarketSlippageEnabled
    End Function

    ''' <summary>
    ''' Returns Nothing when no tile shows the pair, and also when that tile has slippage disabled.
    ''' </summary>
    Public Function GetMarketSlippage(ByVal ccy As String) As Double?
        ' Get the tile for the currency pair requested.
        Dim tile As IInstrumentDisplayView = _view.Find(ccy)
        If tile IsNot Nothing Then Return GetMarketSlippage(tile)
        Return Nothing
    End Function

    Public Function GetMarketSlippage(ByVal view As IInstrumentDisplayView) As Double?
        If view.MarketSlippageEnabled Then Return view.MarketSlippage
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns 0 when no tile shows the pair. Otherwise the first matching tile is used.
    ''' </summary>
    Public Function GetDefaultAmount(ByVal ccy As String) As ULong
        ' Get the tile for the currency pair requested.
        Dim tile As IInstrumentDisplayView = _view.Find(ccy)
        If tile IsNot Nothing Then Return GetDefaultAmount(tile)
        Return 0
    End Function

    ''' <summary>
    ''' Parses the tile's amount text, using the base currency's default trade amount as a fallback.
    ''' In lot mode the result is multiplied by the pair's increment, so 3 lots with an increment of
    ''' 1000 gives 3000.
    ''' </summary>
    Public Function GetDefaultAmount(ByVal view As IInstrumentDisplayView) As ULong
        Dim amount As ULong

        Dim DefaultTradeAmount As ULong = ClsGlobalConfig.DefaultTradeAmount(Utils.BaseCurrency(view.CurrencyPair))
        amount = Utils.GetAmountFromTextBoxValue(view.TradeAmount.ToString, DefaultTradeAmount)
        ' if we are in lot mode, apply lot mode to the trade amount
        If ClsGlobalConfig.LotDisplayMode = LotMode.Lots Then
            amount *= Utils.TradeAmountIncrement(view.CurrencyPair)
        End If
        ' Above 10000000000, the tile's amount is reset to the default for the base currency. The
        ' amount computed above is what gets returned.
        If amount > 10000000000 Then view.TradeAmount = ClsGlobalConfig.DefaultTradeAmount(Utils.BaseCurrency(view.CurrencyPair))
        Return amount
    End Function

    ''' <summary>
    ''' Toggles the tile between being in the view and being taken out of it, without disposing it.
    ''' The view is then told about the change.
    ''' </summary>
    Public Sub ChangeAttached(ByVal tile As IInstrumentDisplayView)
        If tile.Attached Then
            DetachTile(tile)
        Else
            AttachTile(tile)
        End If
        _view.ChangeAttached(tile)
    End Sub

    ''' <summary>
    ''' Matches the attribute name against the enum member names. Language changes refresh
    ''' the language and theme changes refresh the theme; any other name is ignored.
    ''' </summary>
    Private Sub AttributesChanged(ByVal attr As String)
        If attr.Equals(WhiteLabelSupport.DataBaseItem.LANGUAGE.ToString) Then
            _view.LanguageChanged()
        ElseIf attr.Equals(WhiteLabelSupport.DataBaseItem.THEME.ToString) Then
            _view.ThemeChanged()
        End If
    End Sub

    ''' <summary>
    ''' Subscribes to the pair before the view is built and throws ApplicationException if no item
    ''' comes back. The factory receives the pair, pip location, type, home currency symbol and a
    ''' flag that is True outside FXDirect mode, in that positional order.
    ''' </summary>
    Private Shared Function TileFor(ByVal currencyPair As String) As IInstrumentDisplayView
        Dim InValues As Object()
        Dim DefaultSize As String

        Dim item As CurrencyItem = ClsGlobalConfig.InstrumentModelManager.Subscribe(currencyPair, Nothing)
        If item Is Nothing Then Throw New ApplicationException("Unable to subscribe to " & currencyPair & ".")
        InValues = {currencyPair, item.PipLocation, item.Type, ClsGlobalConfig.ClientManager.ActiveClient.HomeCurrencySymbol, ClsGlobalConfig.ClientManager.ActiveClient.TradingMode <> TradingMode.FXDirect}
        Dim Tile As IInstrumentDisplayView = DirectCast(ClsGlobalConfig.ViewFactory.CreateView(Utils.CURRENCYCTRL, New ArrayList(InValues)), IInstrumentDisplayView)
        Tile.OneClickMode = ClsGlobalConfig.TradeMode = ModeType.Click_Trade
        ' user defined display size.  TradeControl Layout user defins the size of this control.
        DefaultSize = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.CURRENCY_DISPLAY_SIZE)
        ' Enum.Parse throws if the stored size string is not a DisplaySize name. Names written by
        ' ChangeSize always parse.
        Tile.MySize = [Enum].Parse(GetType(DisplaySize), DefaultSize)
        Return Tile
    End Function

    ' my main view will request that I be disposed of.
    Public Sub Dispose() Implements IPresenter.Dispose
    End Sub
End Class
