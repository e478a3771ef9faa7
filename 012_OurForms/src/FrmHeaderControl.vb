Option Strict On
Imports System.ComponentModel
Imports Nevron.UI.WinForm.Controls
Imports Processing
Imports Utilities
Imports Views

''' <summary>
''' Shows a live quote for one instrument: each price is split into leading digits, two large pip
''' digits and an optional small half-pip digit, and the price that applies to the chosen buy or
''' sell side is shown below. Setting CurrencyPair links the view to its instrument model and a data
''' presenter; after that, setting Bid or Offer runs Draw, which calls Initialize to split the
''' number into the shared _nonpip, _pip and _halfpip arrays and then copies those pieces into
''' labels. NumberOfPip must be set before any nonzero price arrives, because it drives both the
''' split and the Price formatting. Every redraw ends in DrawPrice, which takes the offer for a buy
''' and the bid for a sell. MarginIndicator colours two small badges and fills their tooltips.
''' </summary>
Public Class FrmHeaderControl
    Implements IFormHeaderView


    ''' <summary>
    ''' Where the header is shown; Mode holds it as a number.
    ''' </summary>
    Public Enum HeaderModeType
        FormHeader
    End Enum

    Private _side As QuickFixEngineConstants.SideType
    Private _mode As Integer
    ''' <summary>
    ''' Index 0 holds the bid piece and index 1 the offer piece in all three arrays; _halfpip and
    ''' _nonpip are created in the constructor.
    ''' </summary>
    Private _pip() As String = {"", ""}
    Private _halfpip() As String
    Private _nonpip() As String
    Private _fontHeightDiff As Integer
    Private _isMoneyManager As Boolean
    Private Const SIDE_BID As Integer = 0
    Private Const SIDE_OFFER As Integer = 1

    ''' <summary>
    ''' Anything other than SIDE_BUY flips to SIDE_BUY. The event is raised only after Side and the
    ''' shown price are updated, so handlers read the new side.
    ''' </summary>
    Public Sub ChangeSideClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChangeSide.Click
        Dim newSide As QuickFixEngineConstants.SideType
        If Me.Side = QuickFixEngineConstants.SideType.Buy Then
            newSide = QuickFixEngineConstants.SideType.Sell
        Else
            newSide = QuickFixEngineConstants.SideType.Buy
        End If
        Me.Side = newSide
        DrawPrice()
        RaiseEvent SideChangedEvent(sender, e)
    End Sub

    Public Sub EnableChangeSideButton(ByVal e As Boolean) Implements IFormHeaderView.EnableChangeSideButton
        btnChangeSide.Enabled = e
    End Sub

    ''' <summary>
    ''' This and the other empty members below return the type's default (Nothing, False or 0), and
    ''' their setters discard the value.
    ''' </summary>
    Property BidSize As String Implements IFormHeaderView.BidSize
        Get

        End Get
        Set(Value As String)

        End Set
    End Property
    Public Property High As String Implements IFormHeaderView.High
        Get

        End Get
        Set(value As String)
        End Set
    End Property
    Property Low As String Implements IFormHeaderView.Low
        Get

        End Get
        Set(value As String)
        End Set
    End Property
    Property OfferSize As String Implements IFormHeaderView.OfferSize
        Get

        End Get
        Set(Value As String)

        End Set
    End Property
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' These must exist before any Draw runs, since Initialize writes into them by index.
        _nonpip = New String() {"", ""}
        _halfpip = New String() {"", ""}

        ' Draw returns early here because no currency pair is set yet, so these only zero the
        ' stored prices.
        Bid = 0
        Offer = 0

        toolTipIfTradeRejected.Heading.Text = My.Resources.tradestatusheader ' "Trade status"
        lblMarginStatus.Text = My.Resources.marginstatusheader ' "Margin Status: "
        ' Uses the designer heights: (24 - 15) \ 2 = 4 with integer division.
        _fontHeightDiff = (lblBidPip.Height - lblBidPrice.Height) \ 2

    End Sub
    Private _instrumentModel As InstrumentModel
    Public Event SideChangedEvent As BuySellClickedEventHandler Implements IFormHeaderView.SideChangedEvent
    Dim _dataPresenter As InstrumentDataPresenter
    ''' <summary>
    ''' A lost connection zeroes both prices, so the quote shows the no-rate text and Price reads
    ''' back as 0.
    ''' </summary>
    Private Sub ConnectionStatusChange(ByVal connected As Boolean)
        If Not connected Then
            Bid = 0
            Offer = 0
        End If
    End Sub
    Property MarginStatusVisible As Boolean Implements IFormHeaderView.MarginStatusVisible
        Get
            ' Reports only the caption label, though the setter toggles all three margin controls
            ' together.
            Return lblMarginStatus.Visible
        End Get
        Set(ByVal value As Boolean)
            lblMarginStatus.Visible = value
            lblMarginCurrent.Visible = value
            lblMarginWithTrade.Visible = value
        End Set
    End Property
    Private _loc As Point
    Property Loc As Point Implements IFormHeaderView.Loc
        Get
            Return _loc
        End Get
        Set(value As Point)
            _loc = value
        End Set
    End Property
    Private _currencyPair As String
    ''' <summary>
    ''' Nothing is stored but ends the setter early, leaving the label, model and presenter as they
    ''' were.
    ''' </summary>
    Property CurrencyPair As String Implements IFormHeaderView.CurrencyPair
        Get
            Return Me._currencyPair
        End Get
        Set(ByVal value As String)
            Me._currencyPair = value
            If value Is Nothing Then Return
            lblItem.Text = value
            ' The model is looked up by the pair text and subscribed to, so OnDispose can
            ' unsubscribe from it later.
            If _instrumentModel IsNot Nothing Then RemoveHandler _instrumentModel.ConnectionStatusChangedEvent, AddressOf ConnectionStatusChange
            If _dataPresenter IsNot Nothing Then _dataPresenter.Dispose()
            _instrumentModel = CType(ClsGlobalConfig.InstrumentModelManager.GetCurrency(value), InstrumentModel)
            AddHandler _instrumentModel.ConnectionStatusChangedEvent, AddressOf ConnectionStatusChange
            ' The presenter gets this view as its target; OnDispose disposes the last one created.
            _dataPresenter = New InstrumentDataPresenter(Me)


        End Set
    End Property
    Private Sub OnDispose(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        If _instrumentModel IsNot Nothing Then
            RemoveHandler _instrumentModel.ConnectionStatusChangedEvent, AddressOf ConnectionStatusChange
        End If
        If _dataPresenter IsNot Nothing Then
            _dataPresenter.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Price round-trips through lblCurrPrice2's text, so reading it parses whatever the setter
    ''' last formatted.
    ''' </summary>
    Property Price As Double Implements IFormHeaderView.Price
        Get
            ' The placeholder "-" from the designer and the no-rate text both count as no price;
            ' any other text is parsed with CDbl in the current culture.
            If String.IsNullOrEmpty(lblCurrPrice2.Text) Then Return 0
            If lblCurrPrice2.Text.Equals("-") Then Return 0
            If lblCurrPrice2.Text.Equals(My.Resources.norate) Then Return 0
            If Double.IsNaN(CDbl(lblCurrPrice2.Text)) Then Return 0
            Return CDbl(lblCurrPrice2.Text)

        End Get
        Set(ByVal value As Double)
            ' Zero stands for no rate, so it shows the no-rate text rather than a formatted
            ' number.
            If value = 0 Then
                lblCurrPrice2.Text = My.Resources.norate

            Else
                lblCurrPrice2.Text = Utils.FormatPriceNoRounding(value, NumberOfPip)
            End If

        End Set
    End Property
    Property Side As QuickFixEngineConstants.SideType Implements IFormHeaderView.Side
        Get
            Return _side
        End Get
        Set(ByVal value As QuickFixEngineConstants.SideType)
            _side = value
            Dim otherSide As String = String.Empty
            ' Inside the Visual Studio designer host the resource texts are skipped, but DrawPrice
            ' still runs.
            If IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName).ToLower <> "devenv.exe" Then
                If _side = QuickFixEngineConstants.SideType.Buy Then

                    lblSide.Text = My.Resources.buy
                    otherSide = My.Resources.sell  'the other side is sell
                Else

                    lblSide.Text = My.Resources.sell
                    otherSide = My.Resources.buy  'the other side is buy
                End If

                ' The button names the side it would switch to, e.g. a buy shows "Change To"
                ' followed by the sell text.
                btnChangeSide.Text = My.Resources.changeto & " " & otherSide ' "Change To " & otherSide
            End If
            Me.DrawPrice()
        End Set
    End Property
    ''' <summary>
    ''' Only stored and returned.
    ''' </summary>
    Property Mode As Integer Implements IFormHeaderView.Mode
        Get
            Return _mode
        End Get
        Set(ByVal value As Integer)
            _mode = value
        End Set
    End Property
    Private _bid As Double
    Private _offer As Double
    Property Bid() As Double Implements IFormHeaderView.Bid
        Get
            Return _bid
        End Get
        Set(ByVal value As Double)
            _bid = value
            ' Each setter redraws only its own side; the offer's leading digits are compared with
            ' the bid split from the last Bid set, so Bid should be set first.
            Draw(0) 'Draw Bid Price
        End Set
    End Property
    Property Offer() As Double Implements IFormHeaderView.Offer
        Get
            Return _offer
        End Get
        Set(ByVal value As Double)
            _offer = value
            Draw(1)
        End Set
    End Property

    Private _numOfPip As Integer
    ''' <summary>
    ''' Sets how many decimals the split in Initialize and the Price text use; Initialize takes the
    ''' last two of them as pips, so values below 2 can't split a nonzero price.
    ''' </summary>
    Property NumberOfPip As Integer Implements IFormHeaderView.NumberOfPip
        Get
            Return _numOfPip
        End Get
        Set(ByVal value As Integer)
            _numOfPip = value
        End Set
    End Property
    ''' <summary>
    ''' Any side that is neither buy nor sell gives 0, which Price shows as the no-rate text.
    ''' </summary>
    Private Sub DrawPrice()
        If Side = QuickFixEngineConstants.SideType.Buy Then
            Price = _offer
        ElseIf Side = QuickFixEngineConstants.SideType.Sell Then
            Price = _bid
        Else
            Price = 0
        End If
    End Sub
    Public Sub Draw(ByVal side As Integer) 'side : 0 = bid, 1 = offer
        ' Skipped in the designer host, and before CurrencyPair is set.
        If IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName).ToLower = "devenv.exe" Then Return
        If (_currencyPair Is Nothing) Then Return
        Dim isDiff As Boolean
        If Not lblItem.Text = _currencyPair Then
            isDiff = True
        End If
        If side = 0 Then
            'Bid
            Initialize(_bid, 0)
            ' A zero bid shows the no-rate text and blanks the pip and half-pip labels.
            If _bid = 0 Then
                lblBidPrice.Text = My.Resources.norate ' "----"
                lblBidPip.Text = ""
                lblHalfPipBid.Text = ""
            Else
                DrawNonPip(0)
                DrawPip(0)

            End If
            DrawDivider()

        Else
            'offer
            Initialize(_offer, 1)
            ' When bid and offer share the same leading digits, the offer's copy is blanked so
            ' those digits appear only once, on the bid side, e.g. 1.25 57 / 58.
            If _nonpip(1) = _nonpip(0) AndAlso Not String.IsNullOrEmpty(lblOfferPrice.Text) Then
                lblOfferPrice.Text = ""
            End If

            If _offer = 0 Then
                lblOfferPrice.Text = My.Resources.norate '"----"
                lblOfferPip.Text = ""
                lblHalfPipOffer.Text = ""
            Else
                ' The offer's leading-digit label is written only when it differs from the bid's,
                ' and only when Offer is set, so a bid change alone doesn't refresh it.
                If _nonpip(0) <> _nonpip(1) Then
                    DrawNonPip(1)
                End If
                DrawPip(1)
            End If


        End If
        ' Runs for both sides so the chosen-side price follows every quote change.
        DrawPrice()
    End Sub
    Public Sub DrawPip(ByVal side As Integer) 'side : 0 = bid, 1 = offer
        ' A half-pip label is shown only when Initialize found a digit beyond NumberOfPip.
        Dim halfPipBool As Boolean = False
        If Not String.IsNullOrEmpty(_halfpip(side)) Then
            halfPipBool = True
        End If
        If side = 0 Then
            ' Text is reassigned only when it changed.
            If lblBidPip.Text <> _pip(0) Then
                lblBidPip.Text = _pip(0)
            End If
            lblHalfPipBid.Visible = halfPipBool
            If lblHalfPipBid.Text <> _halfpip(side) Then
                lblHalfPipBid.Text = _halfpip(side)
            End If
        Else
            ' The offer pip label is moved to the point stored in Loc on every offer redraw.
            lblOfferPip.Location = Me.Loc
            If lblOfferPip.Text <> _pip(1) Then
                lblOfferPip.Text = _pip(1)
            End If
            lblHalfPipOffer.Visible = halfPipBool
            If lblHalfPipOffer.Text <> _halfpip(side) Then
                lblHalfPipOffer.Text = _halfpip(side)
            End If

        End If
    End Sub
    Private _marginStatus As MarginInfo
    ''' <summary>
    ''' Reads _marginStatus for the alert footer, so it must run after that field is set, as the
    ''' MarginIndicator setter does. Statuses not listed leave the badge as it was.
    ''' </summary>
    Private Sub SetMarginIndicatorText(ByRef lbl As Nevron.UI.WinForm.Controls.NRichTextLabel, ByRef status As MarginStatus, ByRef prefix As String)
        lbl.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Color
        Select Case (status)
            Case MarginStatus.ALERT
                lbl.FillInfo.Color = Color.Yellow
                lbl.Item.Text = "A"
                lbl.TooltipInfo.CaptionText = prefix + " " + My.Resources.alert
                ' With liquidatePercent not -1000 the first alert footer is used; with it -1000
                ' and selloutPercent not -1000 the second; with both -1000 the footer keeps its
                ' previous text.
                If _marginStatus.liquidatePercent = -1000 Then
                    If Not _marginStatus.selloutPercent = -1000 Then
                        lbl.TooltipInfo.FooterText = My.Resources.alertfooter2
                    End If
                Else
                    lbl.TooltipInfo.FooterText = My.Resources.alertfooter1
                End If

            Case MarginStatus.LIQUIDATE
                lbl.FillInfo.Color = Utils.MarginLiquidateColorBG
                lbl.Item.Text = "L"
                lbl.TooltipInfo.CaptionText = prefix + " " + My.Resources.liquidate
                lbl.TooltipInfo.FooterText = My.Resources.liquidatefooter
            Case MarginStatus.OK
                lbl.FillInfo.Color = Utils.MarginOKColorBG
                ' An OK status shows a blank badge; only the fill colour marks it.
                lbl.Item.Text = " "
                lbl.TooltipInfo.CaptionText = prefix + " " + My.Resources.ok
                lbl.TooltipInfo.FooterText = My.Resources.okfooter
            Case MarginStatus.SELLOUT
                lbl.FillInfo.Color = Utils.MarginSelloutColorBG
                lbl.TooltipInfo.FooterText = My.Resources.selloutfooter

                lbl.Item.Text = "S"
                lbl.TooltipInfo.CaptionText = prefix + " " + My.Resources.sellout
        End Select
    End Sub

    Public Sub DrawDivider() 'Draw Slash
        lblDivide.Text = "/"
    End Sub
    Public Sub DrawNonPip(ByVal side As Integer) 'side : 0 = bid, 1 = offer
        If side = 0 Then
            If Not lblBidPrice.Text.Equals(_nonpip(0)) Then
                lblBidPrice.Text = _nonpip(0)
            End If
        Else
            If Not lblOfferPrice.Text.Equals(_nonpip(1)) Then
                lblOfferPrice.Text = _nonpip(1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hides the side switch; nothing shown here shows it again.
    ''' </summary>
    Public Sub RemoveButtons()
        btnChangeSide.Visible = False
    End Sub
    Public Sub SetToMoneyManagerMode(ByVal accounts As ArrayList)

    End Sub
    ''' <summary>
    ''' Truncates the price to NumberOfPip decimals and splits it. With 4 pips and 1.25575:
    ''' floor(12557.5) = 12557, so the truncated text is "1.2557"; the price differs, so the
    ''' half-pip is the last decimal character, "5"; then the decimals split into leading "1.25" and
    ''' pips "57".
    ''' </summary>
    Private Sub Initialize(ByVal price As Double, ByVal side As Integer) '3 parts: formatted price, 2 digits after the last 2 pips,  2 last pips
        Dim pStr1, pStr2 As String
        Dim i As Integer
        Dim cultureInfo As System.Globalization.NumberFormatInfo
        Dim pipMarkIndex As Integer
        Dim adjSvr, adjC As Decimal
        ' Count of decimals kept with the leading digits; with 4 pips it is 2.
        Dim lastPipIndex As Integer = _numOfPip - 2   'to substring headerprice to the first 2 pip


        pStr1 = "######."
        For i = 0 To _numOfPip - 1
            pStr1 = pStr1 & CStr(0)
        Next


        ' Scaling, flooring and scaling back drops the digits beyond NumberOfPip without rounding.
        adjSvr = CDec(price * (10 ^ _numOfPip))
        adjSvr = Math.Floor(adjSvr)
        adjC = CDec(adjSvr * (10 ^ -_numOfPip))


        ' A zero price becomes "0", which has no decimal separator, so the split below is skipped
        ' and the pip pieces keep their previous values.
        If adjC = 0 Then
            _nonpip(side) = CStr(0)
        Else
            _nonpip(side) = Format(adjC, pStr1)
        End If


        cultureInfo = CType(System.Globalization.NumberFormatInfo.CurrentInfo.Clone, System.Globalization.NumberFormatInfo)
        ' Compared after parsing the formatted text back, so any digit beyond NumberOfPip yields a
        ' half-pip.
        If price <> CDbl(_nonpip(side)) Then 'the 5 on the display
            pStr2 = CStr(price)
            ' Takes the decimal part of the full price text, starting at the separator, in the
            ' current culture.
            pStr2 = pStr2.Substring(pStr2.IndexOf(cultureInfo.NumberDecimalSeparator))
            _halfpip(side) = pStr2.Substring(pStr2.Length - 1, 1)
        Else
            _halfpip(side) = ""
        End If

        pipMarkIndex = _nonpip(side).IndexOf(cultureInfo.NumberDecimalSeparator)

        ' The pip text first gets all the decimals, then its first lastPipIndex characters move to
        ' the leading part and only the rest stays as the pips.
        If pipMarkIndex >= 0 Then
            _pip(side) = _nonpip(side).Substring(pipMarkIndex + 1)
            _nonpip(side) = _nonpip(side).Substring(0, pipMarkIndex + 1) & _pip(side).Substring(0, lastPipIndex)
            _pip(side) = _pip(side).Substring(lastPipIndex)
        End If

    End Sub

    ''' <summary>
    ''' One colour from the white-label theme is applied to every price label and the instrument
    ''' name.
    ''' </summary>
    Sub ThemeChanged() Implements IFormHeaderView.ThemeChanged
        ' theme has changed, set all colors of this form

        Dim fillInfo As NFillInfo = WhiteLabelSupport.WhiteLabelBackGroundColor(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_BIDOFFER_TEXT_COLOR, WhiteLabelSupport.WhitelabelSection.CLIENT)


        lblItem.ForeColor = fillInfo.Color
        lblBidPrice.ForeColor = fillInfo.Color
        lblOfferPrice.ForeColor = fillInfo.Color
        lblBidPip.ForeColor = fillInfo.Color
        lblOfferPip.ForeColor = fillInfo.Color
        lblDivide.ForeColor = fillInfo.Color
        lblHalfPipBid.ForeColor = fillInfo.Color
        lblHalfPipOffer.ForeColor = fillInfo.Color

        lblCurrPrice2.ForeColor = fillInfo.Color


    End Sub

    Private Sub frmHeaderControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Skipped in the designer host, where the theme lookup isn't run.
        If IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName).ToLower <> "devenv.exe" Then
            ThemeChanged()
        End If
    End Sub
    Property MarginIndicator As MarginInfo Implements IFormHeaderView.MarginIndicator
        Get
            Return _marginStatus
        End Get
        Set(ByVal value As MarginInfo)
            ' Nothing is stored but leaves both badges showing their last status.
            _marginStatus = value
            If Not _marginStatus Is Nothing Then
                ' The current margin and the margin after the new trade get the same treatment,
                ' differing only in the caption prefix.
                SetMarginIndicatorText(lblMarginCurrent, _marginStatus.currentMargin, My.Resources.statusprefix) '"Current margin"
                SetMarginIndicatorText(lblMarginWithTrade, _marginStatus.ifTradedMargin, My.Resources.statusprefixiftraded) '"With new trade"
                ' The tooltip heading switches to the rejection message on every non-Nothing
                ' update.
                toolTipIfTradeRejected.Heading.Text = My.Resources.rejectmessage
            End If

        End Set
    End Property


    ''' <summary>
    ''' Through IFormHeaderView, these setters leave the control's enabled and visible state
    ''' unchanged.
    ''' </summary>
    Property Enabled As Boolean Implements IFormHeaderView.Enabled
        Get

        End Get
        Set(Value As Boolean)

        End Set
    End Property



    Property Visible As Boolean Implements Views.IFormHeaderView.Visible
        Get

        End Get
        Set(value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Does nothing; texts are taken from resources only in the constructor and the Side and
    ''' MarginIndicator setters.
    ''' </summary>
    Public Sub ChangeLanguage() Implements Views.IFormHeaderView.ChangeLanguage

    End Sub

    ''' <summary>
    ''' Empty like the other stubs: reads 0 and drops assigned values.
    ''' </summary>
    Property Spread As Double Implements Views.IFormHeaderView.Spread
        Get

        End Get
        Set(value As Double)

        End Set
    End Property
End Class
