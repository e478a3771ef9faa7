Imports Processing.Views
Imports Utilities
Imports Utilities.Utils
Imports TradeBaseClasses

''' <summary>
''' Feeds one instrument's live quote to a data view: bid, offer, spread in pips, bid and offer
''' sizes, and the high and low. The constructor finds the instrument model by the view's
''' currency pair, copies its current values, then subscribes to the model's market-data, high,
''' low and size events and to attribute changes; Dispose removes the same handlers. High and
''' low updates are marshalled onto the delegate form's thread when needed.
''' </summary>
Public Class InstrumentDataPresenter
    Implements Views.IPresenter

    ReadOnly _view As Views.IInstrumentDataView
    ReadOnly _instrumentModel As InstrumentModel

    Protected _spread As Double

    Private _attributeschangeddel As Models.AttributeChangedDel
    Sub New(ByVal v As Views.IInstrumentDataView)

        _view = v
        ' The view's CurrencyPair must be set before construction; the returned model is used
        ' without a Nothing check.
        _instrumentModel = ClsGlobalConfig.InstrumentModelManager.GetCurrency(_view.CurrencyPair)

        _view.Bid = Convert.ToDouble(_instrumentModel.Bid)
        _view.Offer = Convert.ToDouble(_instrumentModel.Offer)
        CalculateSpread()
        _view.Spread = Me.Spread
        _view.BidSize = GetBidOfferSize(_instrumentModel.BidSize, _instrumentModel.AmountMultiplier)
        _view.OfferSize = GetBidOfferSize(_instrumentModel.OfferSize, _instrumentModel.AmountMultiplier)
        ' A high of 0 and a low of 1000000 are shown as blank by UpdateHigh and UpdateLow, so
        ' here the view keeps its initial text until a real value arrives.
        If _instrumentModel.High <> 0 Then
            UpdateHigh(_instrumentModel.High)
        End If

        If _instrumentModel.Low <> 1000000 Then
            UpdateLow(_instrumentModel.Low)
        End If

        AddHandler _instrumentModel.MarketDataEvent, AddressOf RealTimeUpdater
        AddHandler _instrumentModel.HighChangedEvent, AddressOf UpdateHigh
        AddHandler _instrumentModel.LowChangedEvent, AddressOf UpdateLow
        AddHandler _instrumentModel.DataStorage.BidSizeChangedEvent, AddressOf BidSizeChanged
        AddHandler _instrumentModel.DataStorage.OfferSizeChangedEvent, AddressOf OfferSizeChanged

        _attributeschangeddel = New Models.AttributeChangedDel(AddressOf AttributesChanged)
        ClsGlobalConfig.AttributesModel.RegisterForAttributes(Me, _attributeschangeddel)

        _view.ChangeLanguage()
    End Sub

    Public Sub Dispose() Implements Views.IPresenter.Dispose
        ' RemoveHandler with AddressOf matches on target and method, so these lines remove the
        ' handlers added in the constructor.
        RemoveHandler _instrumentModel.MarketDataEvent, AddressOf RealTimeUpdater
        RemoveHandler _instrumentModel.HighChangedEvent, AddressOf UpdateHigh
        RemoveHandler _instrumentModel.LowChangedEvent, AddressOf UpdateLow
        RemoveHandler _instrumentModel.DataStorage.BidSizeChangedEvent, AddressOf BidSizeChanged
        RemoveHandler _instrumentModel.DataStorage.OfferSizeChangedEvent, AddressOf OfferSizeChanged
        ClsGlobalConfig.AttributesModel.UnRegisterForAttributes(Me)
    End Sub

    Private Sub CalculateSpread()
        ' Spread in pips from the top of book: the bid-offer gap times 10 to the PipLocation,
        ' rounded to one decimal, e.g. bid 1.1000, offer 1.1002 and PipLocation 4 give 2.0.
        _spread = Math.Round(CType(Math.Abs(_instrumentModel.DataStorage.TopOfBook.Bid - _instrumentModel.DataStorage.TopOfBook.Offer) * Math.Pow(10, CType(_instrumentModel.PipLocation, Double)), Double), 1)
    End Sub

    Public ReadOnly Property FullBookBidView() As DataView
        Get
            ' The white-label setting picks ordering by amount or by rate for both full-book
            ' views.
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.SortFullBookByAmount) Then
                Return _instrumentModel.DataStorage.FullBook.BidViewByAmount
            Else
                Return _instrumentModel.DataStorage.FullBook.BidViewByRate
            End If
        End Get
    End Property

    Public ReadOnly Property FullBookOfferView() As DataView
        Get
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.SortFullBookByAmount) Then
                Return _instrumentModel.DataStorage.FullBook.OfferViewByAmount
            Else
                Return _instrumentModel.DataStorage.FullBook.OfferViewByRate
            End If
        End Get
    End Property

    Private Sub RealTimeUpdater(ByVal dtype As DataUpdateType)

        ' Only the changed side is copied to the view, but the spread is recomputed on every
        ' update.
        If dtype = DataUpdateType.Bid Then
            _view.Bid = Convert.ToDouble(_instrumentModel.Bid)
        End If

        If dtype = DataUpdateType.Offer Then
            _view.Offer = Convert.ToDouble(_instrumentModel.Offer)
        End If
        CalculateSpread()
        _view.Spread = Me.Spread
    End Sub

    Private Delegate Sub updateHighDelegate(ByVal h As Double)
    Private Sub UpdateHigh(ByVal h As Double)
        ' When called off the delegate form's thread, the method re-invokes itself there;
        ' Invoke blocks until the update has run.
        If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New updateHighDelegate(AddressOf UpdateHigh)
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {h})
        Else
            If h = 0.0 Then
                _view.High = String.Empty
            Else
                _view.High = ClsGlobalConfig.FormatPrice(_view.CurrencyPair, h, 0)
            End If
        End If
    End Sub

    Private Delegate Sub updateLowDelegate(ByVal h As Double)
    Private Sub UpdateLow(ByVal l As Double)
        If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New updateLowDelegate(AddressOf UpdateLow)
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {l})
        Else
            ' A low of 1000000 shows as blank, matching the check in the constructor.
            If l = 1000000 Then
                _view.Low = String.Empty
            Else
                _view.Low = ClsGlobalConfig.FormatPrice(_view.CurrencyPair, l, 0)
            End If
        End If
    End Sub

    Public ReadOnly Property Spread() As Double
        Get
            Return _spread
        End Get
    End Property

    Private Sub OfferSizeChanged(ByVal sz As Double)
        _view.OfferSize = GetBidOfferSize(sz, _instrumentModel.AmountMultiplier)
    End Sub

    Private Sub BidSizeChanged(ByVal sz As Double)
        _view.BidSize = GetBidOfferSize(sz, _instrumentModel.AmountMultiplier)
    End Sub

    Private Sub AttributesChanged(ByVal attr As String)
        ' Only a change to the white-label language attribute relabels the view; other
        ' attributes are ignored.
        If attr.Equals(WhiteLabelSupport.DataBaseItem.LANGUAGE.ToString()) Then
            _view.ChangeLanguage()
        End If
    End Sub
End Class
