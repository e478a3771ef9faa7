Imports System.ComponentModel
Imports Nevron.UI.WinForm.Controls
Imports System.Drawing
Imports Nevron.GraphicsCore
Imports System.IO
Imports Models
Imports TradeBaseClasses
Imports Utilities
Imports Views
Imports Processing
Imports Utilities.WhiteLabelSupport
Imports Nevron.UI
Imports Foundation


''' <summary>
''' Implements IInstrumentDisplayView by forwarding clicks, drags and selections to an
''' InstrumentDisplayPresenter. Prices, sizes, spread and position arrive through the interface
''' properties. The full order book is an extra row of TableLayoutPanel1 that is added and removed
''' at run time.
''' </summary>
Public Class CurrencyCtrl
    Implements IInstrumentDisplayView, IDisposable
#Region "IDisposable"

    ''' <summary>
    ''' Supplies the bid and offer views used to build the FullBookCtrl. It is created only by the
    ''' parameterised constructor, after the display presenter.
    ''' </summary>
    Private _dataPresenter As InstrumentDataPresenter

    ''' <summary>
    ''' Unsubscribes the pair from InstrumentModelManager, passing Nothing as the second argument,
    ''' and then disposes the data presenter and the display presenter in that order. Both
    ''' presenters are assigned only in the parameterised constructor.
    ''' </summary>
    Private Sub DisposeMe() Implements System.IDisposable.Dispose
        ClsGlobalConfig.InstrumentModelManager.UnSubscribe(CurrencyPair, Nothing)
        _dataPresenter.Dispose()
        _displayPresenter.Dispose()
    End Sub


#End Region

#Region "Flag Dictionary"
    ''' <summary>
    ''' Maps a three-letter currency code to its flag icon from the project resources. XAG and XAU
    ''' map to silver and gold coin icons instead of flags. Select Case compares the text exactly,
    ''' so any code not listed, including a lower-case one, returns Nothing and the flag label is
    ''' left without an image.
    ''' </summary>
    Private Function FlagSelector(ByVal ccy As String) As Bitmap

        Dim bm As Icon
        Select Case ccy
            Case "AED"
                bm = My.Resources.flag_united_arab_emirates
            Case "AUD"
                bm = My.Resources.flag_australia
            Case "BHD"
                bm = My.Resources.flag_bahrain
            Case "CAD"
                bm = My.Resources.flag_canada
            Case "CHF"
                bm = My.Resources.flag_switzerland
            Case "CLP"
                bm = My.Resources.flag_chile
            Case "CZK"
                bm = My.Resources.flag_czech_republic
            Case "DKK"
                bm = My.Resources.flag_denmark
            Case "EUR"
                bm = My.Resources.flag_eu
            Case "GBP"
                bm = My.Resources.flag_united_kingdom
            Case "HKD"
                bm = My.Resources.flag_hong_kong
            Case "HUF"
                bm = My.Resources.flag_hungary
            Case "IDR"
                bm = My.Resources.flag_indonesia
            Case "ILS"
                bm = My.Resources.flag_israel
            Case "INR"
                bm = My.Resources.flag_india
            Case "JPY"
                bm = My.Resources.flag_japan
            Case "KWD"
                bm = My.Resources.flag_kuwait
            Case "MXN"
                bm = My.Resources.flag_mexico
            Case "NOK"
                bm = My.Resources.flag_norway
            Case "NZD"
                bm = My.Resources.flag_new_zealand
            Case "OMR"
                bm = My.Resources.flag_oman
            Case "PLN"
                bm = My.Resources.flag_poland
            Case "RUB"
                bm = My.Resources.flag_russia
            Case "SAR"
                bm = My.Resources.flag_saudi_arabia
            Case "SEK"
                bm = My.Resources.flag_sweden
            Case "SGD"
                bm = My.Resources.flag_singapore
            Case "SKK"
                bm = My.Resources.flag_slovakia
            Case "THB"
                bm = My.Resources.flag_thailand
            Case "TRY"
                bm = My.Resources.flag_turkey
            Case "USD"
                bm = My.Resources.flag_usa
            Case "XAG"
                bm = My.Resources.coin_silver
            Case "XAU"
                bm = My.Resources.coin_gold
            Case "ZAR"
                bm = My.Resources.flag_south_africa
            Case Else
                Return Nothing
        End Select
        ' Converts the icon to a new Bitmap on every call, so each flag label gets its own image
        ' object.
        Return bm.ToBitmap()

    End Function

#End Region

#Region "Hiding"
    Private _sizeArray As New Dictionary(Of String, CurrencyStorageSize)
    Private Class CurrencyStorageSize
    End Class


#End Region


#Region "Properties"
    Dim _amountChangedToHubMin As Boolean
    Private _amountTip, _highToolTip, _lowToolTip As ToolTip
    ''' <summary>
    ''' Remembered one-click state. SetColor and SetColors reapply it through the OneClickMode
    ''' setter, so the button colours survive a theme refresh.
    ''' </summary>
    Private _oneClickMode As Boolean = False

#Region " Member variables "
    ''' <summary>
    ''' The tile's position index in its container. IsOdd() reads it to choose between the odd and
    ''' even background fills.
    ''' </summary>
    Protected m_displayPosition As Integer

    ''' <summary>
    ''' True while the tile sits in its container and False while a FrmCurrency hosts it. The drag
    ''' handlers branch on this to decide whether to move the tile or its parent form.
    ''' </summary>
    Private _attached As Boolean = True
    Private _frmDetached As FrmCurrency
    Private _movable As Boolean = True

    Private _currency As String
    ''' <summary>
    ''' The last bid and offer received. DrawLastTickIndicator compares each new price against
    ''' these, and DisableEnableBuySell enables a side only while its value is nonzero.
    ''' </summary>
    Private _lastbid As Double
    Private _lastoffer As Double
    Dim _humanModeOn As Boolean
    ''' <summary>
    ''' Number of decimal places passed to priceBreakdown when a price is split into its big figure,
    ''' pip and fractional-pip parts.
    ''' </summary>
    Private _numDecimalPlaces As Integer
    Private _fbc As FullBookCtrl
    Private _displaypresenter As IInstrumentDisplayPresenter
    Private _size As DisplaySize
    Private _fiBid As New NFillInfo
    Private _fiOffer As New NFillInfo
    ''' <summary>
    ''' The factor fields hold the step ratio from the previous size to the new one. The _old fields
    ''' hold the total ratio against _defaultSize. ResizeControls receives only the step, so
    ''' controls that were already scaled are scaled by the change alone.
    ''' </summary>
    Private _widthFactor As Double = 1.0, _heightFactor As Double = 1.0
    Private _oldWidthFactor As Double = 1.0, _oldHeightFactor As Double = 1.0
    ''' <summary>
    ''' Captured at the end of the parameterised constructor. Every DisplaySize is derived from it,
    ''' and ChangeSize does no rescaling while its width is still 0.
    ''' </summary>
    Private _defaultSize As New System.Drawing.Size
    Private _originalLocation As Point
    Private _palette As NPalette

    ''' <summary>
    ''' Toggled by ChangeMarketDepth between MarketLevel.TOB and MarketLevel.FULL_BOOK.
    ''' </summary>
    Dim _depth As MarketLevel
    Dim _bid1, _offer1 As String
    ''' <summary>
    ''' The amount shown in the amount box. Once it has been set through TradeAmount, it is never
    ''' below MinimumTradeSize for the pair.
    ''' </summary>
    Dim _defaultAmount As ULong
    Dim _positionInfo As positionItem
    ''' <summary>
    ''' Grid position stored for the container through GridCoordinates; this class never reads it.
    ''' </summary>
    Private _rowCol As RowCol

    ''' <summary>
    ''' Pixel sizes for the small, large and extra-large display sizes. The constructor computes
    ''' them once from _defaultSize and the Utils factors.
    ''' </summary>
    Private _smallHeight, _smallWidth As Double
    Private _largeHeight, _largeWidth As Double
    Private _extraLargeHeight, _extraLargeWidth As Double


    Private _active As Boolean
    Private _clickedLocation As Point


    ''' <summary>
    ''' Row count of TableLayoutPanel1. It is 5 with the market-slippage row and 4 without it, and
    ''' it rises by one while the full book row is shown.
    ''' </summary>
    Private _numrows As Integer = 4
    Private _spread As Double

    Private _longPositionColor, _positiveProfitColor, _negativeProfitColor, _shortPositionColor As Color

    Private _isNetMode As Boolean

    ''' <summary>
    ''' ResizeHighLowDisplay sets this so the high/low row is laid out only once. ResizeButtons
    ''' clears it on every resize, so the next Spread update lays the row out again.
    ''' </summary>
    Private _changed As Boolean

#End Region
#End Region

#Region "IInstrumentDisplayView Implementation"

    ''' <summary>
    ''' Raised by the close button. AddHandlers wires it to CloseClicked, which passes the tile to
    ''' the display presenter.
    ''' </summary>
    Public Event CloseMeEvent()
    ''' <summary>
    ''' Raised from TitlebarMouseUp only after an attached tile has been dragged to a new location.
    ''' The handler may call SnapbackToOriginalLocation to undo the move.
    ''' </summary>
    Public Event MoveCompletedEvent(cc As IInstrumentDisplayView)
    Public Event FullBookOrderEvent As FullBookOrderEventHandler Implements IInstrumentDisplayView.FullBookOrderEvent
    Public Event MarketDepthShown(ByVal value As Boolean)

    Public ReadOnly Property FullBookShown() As Boolean Implements IInstrumentDisplayView.FullBookShown
        Get
            ' True exactly while a FullBookCtrl exists. ShowMarketDepth assigns one, and
            ' RemoveFullBook sets the field back to Nothing.
            Return FullBookControl IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' True when EnforceMinimumAmount raised the last entered amount to the pair minimum.
    ''' AmountLostFocus resets it before each new entry is applied.
    ''' </summary>
    Public Property AmountChangedToHubMin As Boolean Implements IInstrumentDisplayView.AmountChangedToHubMin
        Get
            Return _amountChangedToHubMin
        End Get
        Set(ByVal value As Boolean)
            _amountChangedToHubMin = value
        End Set
    End Property

    Public WriteOnly Property Movable() As Boolean
        Set(ByVal Value As Boolean)
            _movable = Value
        End Set
    End Property

    ''' <summary>
    ''' Writing the pair also writes the title label, so the title always shows the current pair.
    ''' </summary>
    Public Overridable Property CurrencyPair() As String Implements IInstrumentDisplayView.CurrencyPair
        Get
            Return _currency
        End Get
        Set(ByVal Value As String)
            _currency = Value
            TitleLabel.Item.Text = Value
        End Set
    End Property

    Public Property FullBookControl() As FullBookCtrl
        Get
            Return _fbc
        End Get
        Set(ByVal Value As FullBookCtrl)
            _fbc = Value
        End Set
    End Property

    Public Property Active() As Boolean Implements IInstrumentDisplayView.Active
        Get
            Return _active
        End Get
        Set(ByVal Value As Boolean)
            ' The body is skipped when the process is devenv.exe, meaning the Visual Studio
            ' designer. The white-label theme lookups therefore never run at design time.
            If Not Path.GetFileName(Process.GetCurrentProcess().MainModule.FileName).ToLower() = "devenv.exe" Then
                _active = Value
                ' An inactive tile gets its title and top-row fills back, and its main panel
                ' returns to the odd/even background. An active tile gets the active fills on the
                ' main panel and top row, while the title label keeps its current fill.
                If Value = False Then
                    SetNevronFillInfo(TitleLabel, WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_TITLEBAR_COLOR_N, WhitelabelSection.instrumentsWL))
                    SetNevronFillInfo(DecoratorTopRow, WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_TITLEBAR_CURR_COLOR_N, WhitelabelSection.instrumentsWL))
                    SetPanelColor(IsOdd())
                Else
                    Dim newBackgroundColor As NFillInfo = WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_SELECTED_BACKGROUND_COLOR_N, WhitelabelSection.instrumentsWL)
                    SetNevronFillInfo(MainPanel, newBackgroundColor)
                    SetNevronFillInfo(DecoratorTopRow, WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_SELECTED_TITLEBAR_COLOR_N, WhitelabelSection.instrumentsWL))
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets the position label's tooltip. The header becomes the content text and the footer sits
    ''' below it. The images default to Nothing, which also clears any images from an earlier call.
    ''' </summary>
    Private Sub SetPositionToolTip(ByVal headertext As String, ByVal footertext As String, Optional ByVal footerimage As Image = Nothing, Optional ByVal headerImage As Image = Nothing)
        PositionLabel.TooltipInfo.ContentText = headertext
        PositionLabel.TooltipInfo.FooterText = footertext
        PositionLabel.TooltipInfo.FooterImage = footerimage
        PositionLabel.TooltipInfo.ContentImage = headerImage
    End Sub

    Public Property DisplayLocation As Integer Implements IInstrumentDisplayView.DisplayLocation
        Get
            Return m_displayPosition
        End Get
        Set(ByVal value As Integer)
            m_displayPosition = value
        End Set
    End Property

    Public Property OriginalHeight As Integer
    Public Property GridCoordinates() As RowCol
        Set(ByVal Value As RowCol)
            _rowCol = Value
        End Set
        Get
            Return _rowCol
        End Get
    End Property

    ''' <summary>
    ''' The big-figure part of the bid. The Bid setter writes it and copies it into the big-figure
    ''' label. Its getter is private, so code outside the class can only set it.
    ''' </summary>
    Public Property Bid1() As String
        Private Get
            Return _bid1
        End Get
        Set(ByVal Value As String)
            _bid1 = Value
        End Set
    End Property


    ''' <summary>
    ''' The big-figure part of the offer, filled by the Offer setter in the same way as Bid1.
    ''' </summary>
    Public Property Offer1() As String
        Private Get
            Return _offer1
        End Get
        Set(ByVal Value As String)
            _offer1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads WhiteLabelSupport.Palette again on every access and stores it in _palette, so a
    ''' palette change is picked up the next time it is used.
    ''' </summary>
    Private ReadOnly Property Palette As NPalette
        Get
            _palette = WhiteLabelSupport.Palette
            Return _palette
        End Get

    End Property

    Public Property Attached As Boolean Implements IInstrumentDisplayView.Attached
        Get
            Return _attached
        End Get
        Set(ByVal Value As Boolean)
            _attached = Value
            ' Setting False wraps this tile in a new FrmCurrency and shows it. Setting True closes
            ' and disposes the detached form through CloseDetached.
            If _attached = False Then
                _frmDetached = New FrmCurrency(Me)
                _frmDetached.Show()
            Else
                CloseDetached()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Does nothing when no detached form was ever created. After disposal the field still holds
    ''' the reference to the form.
    ''' </summary>
    Public Sub CloseDetached()
        If _frmDetached IsNot Nothing Then
            _frmDetached.Close()
            _frmDetached.Dispose()
        End If
    End Sub

#End Region

#Region "Initialization"

    ''' <summary>
    ''' Setup shared by both constructors. It runs right after InitializeComponent, before the pair
    ''' or any presenter is known.
    ''' </summary>
    Private Sub Init()

        ' Starts both big-figure strings as empty strings rather than Nothing.
        _bid1 = ""
        _offer1 = ""
        AddHandlers()

        _amountTip = New ToolTip()
        _highToolTip = New ToolTip()
        _lowToolTip = New ToolTip()


        ' Assumes the market-slippage row is present. The block below lowers the count to 4 when
        ' white label hides that row.
        _numrows = 5
        If Not Path.GetFileName(Process.GetCurrentProcess().MainModule.FileName).ToLower() = "devenv.exe" Then

            _longPositionColor = WhiteLabelColor(ThemeItem.LONG_POSITION_COLOR, WhitelabelSection.generalWL, 0)
            _shortPositionColor = WhiteLabelColor(ThemeItem.SHORT_POSITION_COLOR, WhitelabelSection.generalWL, 0)

            _negativeProfitColor = WhiteLabelColor(ThemeItem.BLOTTER_LOSINGMONEY_COLOR, WhitelabelSection.generalWL, 0)
            _positiveProfitColor = WhiteLabelColor(ThemeItem.BLOTTER_PROFIT_COLOR, WhitelabelSection.generalWL, 0)
        End If
        ' When market slippage is not shown, row 4 (the checkbox and numeric box) is removed and
        ' its height is taken off both the control and the table, so the other rows keep their
        ' sizes. For example, a 200-pixel control with a 25-pixel row 4 becomes 175 pixels high.
        If Not WhiteLabelBoolean(WhiteLabelItem.ENABLE_MARKET_SLIPPAGE, "") Then
            Dim rowHeight As Integer = CInt(TableLayoutPanel1.RowStyles.Item(4).Height)
            Me.Height -= rowHeight
            TableLayoutPanel1.Height -= rowHeight
            TableLayoutPanel1.RowStyles.RemoveAt(4)
            _numrows = 4
        End If

    End Sub


    ''' <summary>
    ''' Gives one text colour to the buttons, the pip and fraction labels, the title, the big
    ''' figures and the size labels. The position and unrealized labels are left out because
    ''' SetPositionInfo colours them by sign.
    ''' </summary>
    Private Sub SetTextColor(ByVal textcolor As Color)
        Me.SellButton.Palette.ControlText = textcolor
        Me.BuyButton.Palette.ControlText = textcolor

        Me.Offer3.Palette.ControlText = textcolor
        Me.Offer2.Palette.ControlText = textcolor
        Me.Bid3.Palette.ControlText = textcolor
        Me.Bid2.Palette.ControlText = textcolor
        Me.DecoratorTopRow.Palette.ControlText = textcolor
        Me.TitleLabel.Palette.ControlText = textcolor
        Me.BigFigureOfferLabel.Palette.ControlText = textcolor
        Me.BigFigureBidLabel.Palette.ControlText = textcolor
        Me.lblBidAmt.Palette.ControlText = textcolor
        Me.lblOfferAmt.Palette.ControlText = textcolor

    End Sub

    ''' <summary>
    ''' Switches the palette inheritance of the themed controls together. SetColors and OneClickMode
    ''' choose All when white label customises the palette and None when individual fills are set.
    ''' </summary>
    Private Sub SetInheritance(ByVal inheritance As PaletteInheritance)
        Me.SellButton.PaletteInheritance = inheritance
        Me.BuyButton.PaletteInheritance = inheritance
        Me.Offer3.PaletteInheritance = inheritance
        Me.Offer2.PaletteInheritance = inheritance
        Me.Bid3.PaletteInheritance = inheritance
        Me.Bid2.PaletteInheritance = inheritance
        Me.DecoratorTopRow.PaletteInheritance = inheritance
        Me.TitleLabel.PaletteInheritance = inheritance
        Me.OfferMainPanel.PaletteInheritance = inheritance
        Me.BidMainPanel.PaletteInheritance = inheritance
        Me.MainPanel.PaletteInheritance = inheritance
        Me.BigFigureOfferLabel.PaletteInheritance = inheritance
        Me.BigFigureBidLabel.PaletteInheritance = inheritance
        Me.UnrealizedLabel.PaletteInheritance = inheritance
        Me.PositionLabel.PaletteInheritance = inheritance
        Me.lblBidAmt.PaletteInheritance = inheritance
        Me.lblOfferAmt.PaletteInheritance = inheritance
        Me.TextBoxAmount.PaletteInheritance = inheritance
    End Sub

    ''' <summary>
    ''' Fills the localised captions and the high/low tooltips. It runs on load and again from
    ''' ChangeLanguage, which is why RemoveAll clears the old tooltip texts before the new ones are
    ''' set.
    ''' </summary>
    Private Sub InitializeStaticData()
        btnSell.Text = My.Resources.sell
        btnBuy.Text = My.Resources.buy
        NRichTextLabel1.Item.Text = My.Resources.l
        NRichTextLabel3.Item.Text = My.Resources.h
        NCheckBoxMarketSlippage.Text = My.Resources.marketslippage

        Dim today As String
        ' The tooltips name the local time of the New York end of day from GetLocalTimeEndOfDayNY,
        ' shown as a short time string.
        today = GetLocalTimeEndOfDayNY().ToShortTimeString
        _lowToolTip.RemoveAll()
        _highToolTip.RemoveAll()
        _lowToolTip.SetToolTip(lblLowAmt, My.Resources.lowtooltip & " " & today)
        _highToolTip.SetToolTip(lblHighAmt, My.Resources.hightooltip & " " & today)


    End Sub

    ''' <summary>
    ''' Fractions of TableLayoutPanel1's height given to rows 0 to 2. The constructor records them
    ''' once so that ResizeTable can keep the same proportions at every size.
    ''' </summary>
    Private ROW1_PERCENT As Double
    Private ROW2_PERCENT As Double
    Private ROW3_PERCENT As Double
    ''' <summary>
    ''' Scales rows 0 to 2 by their recorded fractions and gives row 3 the rest. For example, with h
    ''' = 200 and fractions 0.15, 0.2 and 0.4, the rows get 30, 40 and 80 pixels, leaving 50; if a
    ''' 25-pixel slippage row exists, row 3 gets 25.
    ''' </summary>
    Private Sub ResizeTable()

        Dim h = TableLayoutPanel1.Height
        h = Math.Max(0, h)
        TableLayoutPanel1.RowStyles(0).Height = Math.Floor(h * ROW1_PERCENT)
        TableLayoutPanel1.RowStyles(1).Height = Math.Floor(h * ROW2_PERCENT)
        TableLayoutPanel1.RowStyles(2).Height = Math.Floor(h * ROW3_PERCENT)
        Dim remainder As Integer = h - (TableLayoutPanel1.RowStyles(0).Height + TableLayoutPanel1.RowStyles(1).Height + TableLayoutPanel1.RowStyles(2).Height)
        ' Row 4 exists only when there are five row styles. Its fixed height is taken out of the
        ' remainder first, and a negative result is clamped to 0.
        If TableLayoutPanel1.RowStyles.Count = 5 Then
            remainder -= TableLayoutPanel1.RowStyles.Item(4).Height
        End If
        remainder = Math.Max(0, remainder)
        TableLayoutPanel1.RowStyles(3).Height = remainder

    End Sub
    ''' <summary>
    ''' Measures the localised Sell and Buy captions. When the wider caption does not fit the sell
    ''' button, it widens the control, shares the button-row columns out again, shrinks the button
    ''' font to fit and moves the term flag to the new right edge.
    ''' </summary>
    Private Sub ResizeButtons()

        Dim sellTextWidth As Integer
        Dim sellTextHeight As Integer

        Dim buyTextWidth As Integer
        Dim buyTextHeight As Integer

        Utils.MeasureText(My.Resources.sell, btnSell.Font, sellTextWidth, sellTextHeight, 0)
        Utils.MeasureText(My.Resources.buy, btnBuy.Font, buyTextWidth, buyTextHeight, 0)
        ' Picks the font and width of whichever caption is wider. On a tie, the sell button's
        ' values are used.
        Dim newFont As Font = CType(IIf(buyTextWidth > sellTextWidth, btnBuy.Font, btnSell.Font), Drawing.Font)
        Dim textwidth As Integer = CType(IIf(buyTextWidth > sellTextWidth, buyTextWidth, sellTextWidth), Integer)
        _changed = False
        If textwidth > btnSell.Width Then
            Me.Width += 50
            ' Converting column 1's percentage to pixels and back gives the same percentage.
            ' Columns 1 and 2 both take it, and columns 0 and 3 split the rest: with 25%, every
            ' column gets 25%.
            Dim middleColumnWidth As Double = Me.Width * TableLayoutPanel4.ColumnStyles(1).Width / 100.0F
            Dim middleColumnPercent As Single = CSng(middleColumnWidth / Me.Width * 100.0)
            TableLayoutPanel4.ColumnStyles(1).Width = middleColumnPercent
            TableLayoutPanel4.ColumnStyles(2).Width = middleColumnPercent
            TableLayoutPanel4.ColumnStyles(0).Width = (100.0F - middleColumnPercent * 2.0F) / 2.0F
            TableLayoutPanel4.ColumnStyles(3).Width = (100.0F - middleColumnPercent * 2.0F) / 2.0F
            ' The font is scaled by the smaller of the height and width ratios. For example, an
            ' 80×30 button with a 100×15 caption gives ratios 2 and 0.8, so a 10-point font
            ' becomes 8 points and is used on both buttons.
            Dim sellbuttonratio As Double = btnSell.Height / sellTextHeight
            Dim sellwidthheightratio As Double = btnSell.Width / textwidth
            Dim sizeratio As Double = CType(IIf(sellbuttonratio < sellwidthheightratio, sellbuttonratio, sellwidthheightratio), Double)
            Dim newsize As Double
            newsize = newFont.Size * sizeratio
            Dim newFont2 As Font = New Font(newFont.FontFamily, CType(newsize, Single), newFont.Style, newFont.Unit)
            btnBuy.Font = newFont2
            btnSell.Font = newFont2
            Me.Width += 5
            ' Keeps the term flag 5 pixels inside the widened right edge, at its old vertical
            ' position.
            Dim newloc As New Point(Me.Width - lblTermFlag.Width - 5, lblTermFlag.Location.Y)
            lblTermFlag.Location = newloc
        End If

    End Sub

#End Region

#Region "OnClick Events"
    ''' <summary>
    ''' Tells listeners whether the full book row is shown. AddFullBook raises it with True and
    ''' RemoveFullBook with False.
    ''' </summary>
    Private Sub MarketDepth(ByVal val As Boolean)
        RaiseEvent MarketDepthShown(val)
    End Sub

    ''' <summary>
    ''' Forwards clicks on the labels and panel to the presenter as a selection of this tile.
    ''' </summary>
    Private Sub ItemClicked(ByVal args As MouseEventArgs)
        _displayPresenter.ItemSelected(args)
    End Sub



#End Region

#Region " Public Display-Manipulating Methods "
    ''' <summary>
    ''' Applies the white-label palette to the main panel when white label customises colours.
    ''' Otherwise it picks the odd or even background from the given position number, then reapplies
    ''' the one-click state.
    ''' </summary>
    Private Sub SetColor(ByVal controlItemNumber As Integer)



        Dim white_label_overides_current_color_scheme As Boolean = WhiteLabelBoolean(ThemeItem.INSTRUMENT_USE_THEME, WhitelabelSection.instrumentsWL, False)
        If white_label_overides_current_color_scheme Then
            Me.MainPanel.ApplyPalette(Palette)
        Else


            ' An active tile keeps its active fill and returns here, before OneClickMode is
            ' reapplied.
            If _active Then Return
            ' IsOdd(Integer) returns True whenever the number Mod 2 is not 1. Position 4 therefore
            ' takes the currencyItemBackgroundOdd fill, and position 3 takes the even fill.
            If IsOdd(controlItemNumber) Then
                SetPanelColor(True)
            Else
                SetPanelColor(False)
            End If

        End If
        OneClickMode = _oneClickMode

    End Sub

    Public Property Bid() As Double Implements IInstrumentDisplayView.Bid
        Get
            Return _lastbid
        End Get
        Set(ByVal Value As Double)

            ' Must run before _lastbid is overwritten, because it compares the new price with the
            ' previous one to choose the arrow.
            DrawLastTickIndicator(QuickFixEngineConstants.ExecutionSide.Bid, Value)
            _lastbid = Value

            ' The label's Tag keeps the raw price alongside the split text.
            Me.Bid2.Tag = Value
            ' A zero bid means no price. All bid text is cleared, including the spread label, and
            ' the sell side is disabled.
            If Value = 0 Then
                Me.Bid1 = ""
                Me.Bid2.Item.Text = ""
                Me.lblBid3.Item.Text = ""
                Me.lblBidBig.Item.Text = String.Empty
                Me.lblPriceDifference.Item.Text = String.Empty
                DisableEnableBuySell()
                Return

            End If
            ' Splits the price with _numDecimalPlaces. The non-pip part goes to the big-figure
            ' label, and the pip and fractional pip go to the large and small labels.
            Dim pb As New priceBreakdown(Value, _numDecimalPlaces)
            Me.Bid1 = pb.NonPip
            Me.Bid2.Item.Text = pb.Pip()
            Me.lblBid3.Item.Text = pb.FractionalPip()
            Me.BigFigureBidLabel.Item.Text = Me.Bid1
            DisableEnableBuySell()
        End Set
    End Property

    Public Property Spread() As Double Implements IInstrumentDisplayView.Spread
        Get
            Return _spread
        End Get
        Set(ByVal value As Double)
            ' If either side has no price, the spread shows "-" and is stored as 0 whatever value
            ' was passed in.
            If _lastbid = 0.0 Or _lastoffer = 0.0 Then
                PriceDifference.Item.Text = "-"
                _spread = 0.0
            Else
                _spread = value

                ' Formatted with one decimal place, so 0.8 shows as "0.8" and 12 shows as "12.0".
                PriceDifference.Item.Text = Format(_spread, "#0.0")
                ' The high/low row is relaid only when the low text is longer than 7 characters
                ' and no layout has happened since the last resize.
                If lblLowAmt.Item.Text.Length > 7 AndAlso _changed = False Then
                    ResizeHighLowDisplay()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sizes the low and spread labels to their measured text. It then moves the low caption
    ''' (NRichTextLabel1) to just right of the base flag, shifts lblLowAmt by the same distance, and
    ''' centres the spread label in the gap between the end of the low amount and the high caption.
    ''' </summary>
    Private Sub ResizeHighLowDisplay()
        _changed = True
        Dim txtHeight As Integer
        Dim txtWidth As Integer
        Utils.MeasureText(lblLowAmt.Item.Text, lblLowAmt.Item.Style.FontInfo.ToFont(), txtWidth, txtHeight, 0)
        lblLowAmt.Width = txtWidth
        Utils.MeasureText(PriceDifference.Item.Text, PriceDifference.Item.Style.FontInfo.ToFont(), txtWidth, txtHeight, 0)
        PriceDifference.Width = txtWidth
        Dim baseFlagRightMargin As Integer = lblBaseFlag.Margin.Right
        Dim newloc As Point = lblBaseFlag.Location
        Dim differencexLoc As Integer = newloc.X + lblBaseFlag.Width + baseFlagRightMargin
        Dim newloc0 As New Point(differencexLoc, NRichTextLabel1.Location.Y)
        Dim diffx As Integer = NRichTextLabel1.Location.X - newloc0.X
        Me.NRichTextLabel1.Location = newloc0
        ' The low amount moves by the same offset as its caption, so the two stay the same
        ' distance apart.
        Dim newLocX As Integer = lblLowAmt.Location.X - diffx
        Dim newLocLow As New Point(newLocX, lblLowAmt.Location.Y)
        lblLowAmt.Location = newLocLow
        Dim lblLowEndX As Integer = lblLowAmt.Location.X + lblLowAmt.Width
        Dim rightPadding As Integer = lblLowAmt.Margin.Right
        Dim lblLowAbsoluteEndX As Integer = lblLowEndX + rightPadding
        Dim leftStartOfLblHigh As Integer = NRichTextLabel3.Location.X
        Dim leftOffSetHigh As Integer = NRichTextLabel3.Margin.Left
        Dim lblHighX As Integer = leftStartOfLblHigh - leftOffSetHigh
        PriceDifference.Margin = New Padding(-1)
        ' Half the free gap is placed on each side of the spread label. For example, a high
        ' caption at x = 150, the low amount ending at 90 and a spread width of 20 give (150 − 90
        ' − 20) \ 2 = 20, so the spread label starts at x = 110.
        Dim extraSpaceForArrows As Integer = (lblHighX - lblLowAbsoluteEndX - PriceDifference.Width) \ 2
        Dim lblDiffLocation As New Point(lblLowAbsoluteEndX + extraSpaceForArrows, PriceDifference.Location.Y)
        PriceDifference.Location = lblDiffLocation
    End Sub
    Public Property MySize() As DisplaySize Implements IInstrumentDisplayView.MySize
        Get
            Return _size
        End Get
        Set(ByVal Value As DisplaySize)
            ' Every size change resizes the control at once through ChangeSize.
            _size = Value
            ChangeSize()

        End Set
    End Property

    ''' <summary>
    ''' Sets the pixel size for the chosen DisplaySize, rescales the table rows and every child
    ''' control by the step ratio from the previous size, and then re-adds the full book's height if
    ''' the book is shown.
    ''' </summary>
    Private Sub ChangeSize()
        Try
            Select Case _size
                Case DisplaySize.extralarge
                    Me.Width = CInt(_extraLargeWidth)
                    Me.Height = CInt(_extraLargeHeight)
                Case DisplaySize.MEDIUM
                    Me.Width = _defaultSize.Width
                    Me.Height = _defaultSize.Height
                Case DisplaySize.small
                    Me.Width = CInt(_smallWidth)
                    Me.Height = CInt(_smallHeight)
                Case DisplaySize.large
                    Me.Width = CInt(_largeWidth)
                    Me.Height = CInt(_largeHeight)
            End Select


            ' Skipped while _defaultSize is unset, so no division by a zero width happens before
            ' the constructor finishes.
            If _defaultSize.Width <> 0 Then
                ResizeTable()
                ' The step ratio is the new total ratio divided by the old one. For example, with
                ' a default width of 200, going to 300 gives a step of 1.5; going back to 200
                ' gives 1.0 / 1.5 ≈ 0.667.
                Dim currentWidthFactor As Double = Me.Width / _defaultSize.Width
                _widthFactor = currentWidthFactor / _oldWidthFactor
                _oldWidthFactor = currentWidthFactor
                Dim currentHeightFactor As Double = Me.Height / _defaultSize.Height
                _heightFactor = currentHeightFactor / _oldHeightFactor
                _oldHeightFactor = currentHeightFactor
                ' The height is recorded before the full book is added. RemoveFullBook restores
                ' Me.Height from this property's backing field, _originalHeight.
                OriginalHeight = Me.Height
                For Each c As Control In Me.Controls
                    ResizeControls(c, _widthFactor, _heightFactor, _size)
                    ' Runs once for each top-level child, after that child has been scaled, and
                    ' each run clears _changed.
                    ResizeButtons()
                Next
                ' The book takes the size class and the new width, and its height is added below
                ' the scaled tile.
                If FullBookControl IsNot Nothing Then
                    FullBookControl.HeightFactor = _size
                    Me.Height += FullBookControl.Height
                    FullBookControl.DesiredWidth = Me.Width
                    FullBookControl.Show()
                End If

            End If
        Catch ex As Exception
            ' Any failure is logged with its stack trace, and the tile keeps whatever sizes had
            ' already been applied.
            logger.AddLine(logger.MessageType.Exception, "Exception in currencyItemCtrl/ChangeSize: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' The single accessor for the amount box, used by TradeAmount, AmountLostFocus and
    ''' OneClickMode.
    ''' </summary>
    Private Function DefaultAmountBox() As NTextBox
        Return TextBoxAmount
    End Function
#End Region
#Region "Last Tick"
    ''' <summary>
    ''' Chooses the bid or offer arrow label and compares the incoming price with that side's last
    ''' price. It shows a green arrow for a rise and a red arrow for a fall, and it stores the new
    ''' price.
    ''' </summary>
    Private Sub DrawLastTickIndicator(ByVal type As QuickFixEngineConstants.ExecutionSide, ByVal value As Double)

        Dim last As Double
        Dim pipLabel As NRichTextLabel
        Dim fractionLabel As NRichTextLabel
        Dim arrowLabel As NRichTextLabel


        If type = QuickFixEngineConstants.ExecutionSide.Bid Then
            last = _lastbid
            pipLabel = lblBid2
            fractionLabel = lblBid3
            arrowLabel = lblBidArrow

        Else
            last = _lastoffer
            pipLabel = lblOffer2
            fractionLabel = lblOffer3
            arrowLabel = lblOfferArrow


        End If
        ' With no earlier price (0 or the −1 set on load), the arrow is cleared instead of
        ' compared.
        If last <= 0 Then

            arrowLabel.Item.Image = Nothing
        ElseIf value > last Then
            arrowLabel.Item.Image = My.Resources.bullet_triangle_glass_green.ToBitmap()


        ElseIf value < last Then
            ' An equal price matches no branch, so the arrow from the previous tick stays.
            arrowLabel.Item.Image = My.Resources.bullet_triangle_glass_red.ToBitmap()

        End If


        If type = QuickFixEngineConstants.ExecutionSide.Bid Then

            _lastbid = value
        Else
            _lastoffer = value

        End If
    End Sub

#End Region
    ''' <summary>
    ''' Fills the bid panel (NDecorator2) or the offer panel (NDecorator1).
    ''' </summary>
    Private Sub SetBidOfferButtonColors(ByVal IsBid As Boolean, ByVal fi As NFillInfo)
        If IsBid Then
            SetNevronFillInfo(BidMainPanel, fi)
        Else
            SetNevronFillInfo(OfferMainPanel, fi)
        End If
    End Sub
    Public Property TradeAmount() As ULong Implements IInstrumentDisplayView.TradeAmount


        Get
            Return _defaultAmount
        End Get
        Set(ByVal value As ULong)
            ' Raises the value to the pair minimum when needed before storing and displaying it.
            _defaultAmount = EnforceMinimumAmount(value)
            DefaultAmountBox().Text = FormatAmount(_defaultAmount)
            ' The amount tooltip is set only in amount mode, not in lots mode.
            If Not InstrumentDisplayPresenter.IsLots Then
                _amountTip.RemoveAll()
                _amountTip.SetToolTip(DefaultAmountBox(), My.Resources.amounttooltip)
            End If
        End Set
    End Property

    ''' <summary>
    ''' In lots mode a space and the localised lots word are appended to the displayed amount.
    ''' </summary>
    Private Function AddedText() As String
        If InstrumentDisplayPresenter.IsLots Then
            Return " " & My.Resources.lots
        End If
        Return ""
    End Function


    ''' <summary>
    ''' Applies an explicit colour set. The fills go to the title, top row, bid and offer panels and
    ''' main panel. The buy and sell buttons take their blend style and gradients as palette
    ''' colours. Both pip labels get the border colour, and the position row and text colour are
    ''' applied last.
    ''' </summary>
    Public Sub SetColors(ByVal tbLeft As NFillInfo, ByVal tb As NFillInfo, ByVal bid As NFillInfo, ByVal offer As NFillInfo, _
                         ByVal buy As NFillInfo, ByVal sell As NFillInfo, ByVal bordercolor As Color, ByVal textcolor As Color, _
                         ByVal panelcolor As NFillInfo, ByVal positionInfo As NFillInfo)

        SetNevronFillInfo(TitleLabel, tbLeft)
        SetNevronFillInfo(DecoratorTopRow, tb)

        SetNevronFillInfo(BidMainPanel, bid)
        SetNevronFillInfo(OfferMainPanel, offer)

        SetNevronFillInfo(MainPanel, panelcolor)

        BuyButton.Palette.BlendStyle = buy.FillStyle
        SellButton.Palette.BlendStyle = sell.FillStyle
        SellButton.Palette.ControlLight = sell.Gradient1
        SellButton.Palette.ControlDark = sell.Gradient2
        BuyButton.Palette.ControlLight = buy.Gradient1
        BuyButton.Palette.ControlDark = buy.Gradient2
        Bid2.StrokeInfo.Color = bordercolor
        Offer2.StrokeInfo.Color = bordercolor
        SetPositionColorInfo(positionInfo)
        SetTextColor(textcolor)

    End Sub

    ''' <summary>
    ''' The position row decorator and its two labels share one fill.
    ''' </summary>
    Private Sub SetPositionColorInfo(ByVal positionInfo As NFillInfo)

        SetNevronFillInfo(NDecorator3, positionInfo)
        SetNevronFillInfo(PositionLabel, positionInfo)
        SetNevronFillInfo(UnrealizedLabel, positionInfo)

    End Sub

    ''' <summary>
    ''' Picks the odd or even main-panel fill. It does nothing inside the designer process.
    ''' </summary>
    Private Sub SetPanelColor(ByVal odd As Boolean)
        If Not System.IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName).ToLower() = "devenv.exe" Then
            If odd Then
                SetNevronFillInfo(MainPanel, WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_UNSELECTED_ODDBACKGROUND_COLOR_N, WhitelabelSection.instrumentsWL))
            Else
                SetNevronFillInfo(MainPanel, WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_UNSELECTED_EVENBACKGROUND_COLOR_N, WhitelabelSection.instrumentsWL))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tests DisplayLocation with the shared IsOdd(Integer).
    ''' </summary>
    Private Function IsOdd() As Boolean
        Dim odd As Boolean = False
        If IsOdd(DisplayLocation) Then
            odd = True
        End If

        Return odd
    End Function
    ''' <summary>
    ''' Returns False only when value Mod 2 equals 1. For example, 3 gives False, 4 gives True, and
    ''' −3 (Mod gives −1) gives True.
    ''' </summary>
    Private Shared Function IsOdd(ByVal value As Integer) As Boolean

        Dim returnVal As Boolean = True
        If value Mod 2 = 1 Then returnVal = False
        Return returnVal

    End Function


    ''' <summary>
    ''' Stores the position or clears it for the NO_POSITION sentinel. In net mode it then shows the
    ''' amount and the unrealized profit in the term currency, coloured by sign. Any exception is
    ''' swallowed and the labels keep whatever they already show.
    ''' </summary>
    Private Sub SetPositionInfo(ByVal value As positionItem)
        Try
            ' The sentinel is matched by reference, so only positionItem.NO_POSITION itself clears
            ' the stored value.
            If ShouldClearPositionAndUnrealizedLabels(value) Then
                _positionInfo = Nothing
                ClearPositionAndUnrealizedLabels()
            Else
                _positionInfo = value
            End If
            ' Outside net mode the position is stored but the labels are not written.
            If value Is Nothing OrElse Not _isNetMode Then
                Return
            End If
            If value.Amount = 0 Then
                ClearPositionAndUnrealizedLabels()
                Return
            End If
            ' Grouped with at most two decimals: 1500000 shows as "1,500,000" and 1234.5 as
            ' "1,234.5".
            Dim position = Format(value.Amount, "#,###,###,###.##")
            PositionLabel.Item.Text = position
            PositionLabel.Text = position
            ' The symbol comes from the code point of the term currency's symbol. Only the first
            ' character of the converted string is kept.
            Dim termSymbol As Char = Char.ConvertFromUtf32(CurrencySymbol(TermCurrency(CurrencyPair)))
            ' Without an unrealized value, both labels show the no-value text in the palette's
            ' text colour, and the tooltip explains that no rate is available.
            If Not value.UnrealizedTerm.HasValue Then

                UnrealizedLabel.Text = My.Resources.NoValue
                UnrealizedLabel.Item.Text = My.Resources.NoValue
                UnrealizedLabel.Item.TooltipText = My.Resources.norate
                UnrealizedLabel.Palette.ControlText = Palette.ControlText
                PositionLabel.Palette.ControlText = Palette.ControlText
            Else
                Dim unrealizedAtTerm = FormatPrice(value.UnrealizedTerm.Value, 2)
                UnrealizedLabel.Item.TooltipText = Nothing
                UnrealizedLabel.Item.Text = termSymbol + unrealizedAtTerm
                UnrealizedLabel.Text = termSymbol + unrealizedAtTerm
                ' Profit colour: negative and positive each use their own theme colour, and zero
                ' uses the palette text colour.
                If value.UnrealizedTerm < 0.0 Then
                    UnrealizedLabel.Palette.ControlText = _negativeProfitColor
                ElseIf value.UnrealizedTerm > 0.0 Then
                    UnrealizedLabel.Palette.ControlText = _positiveProfitColor
                Else
                    UnrealizedLabel.Palette.ControlText = Palette.ControlText
                End If
                ' The position label's long or short colour is chosen by the sign of
                ' UnrealizedTerm, using the same test as the profit colour above.
                If value.UnrealizedTerm < 0.0 Then
                    PositionLabel.Palette.ControlText = _shortPositionColor
                ElseIf value.UnrealizedTerm > 0.0 Then
                    PositionLabel.Palette.ControlText = _longPositionColor
                Else
                    PositionLabel.Palette.ControlText = Palette.ControlText
                End If

            End If
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Reference comparison with the shared sentinel, so an equal-valued copy does not count.
    ''' </summary>
    Private Shared Function ShouldClearPositionAndUnrealizedLabels(ByVal value As positionItem) As Boolean
        Return positionItem.NO_POSITION Is value
    End Function

    ''' <summary>
    ''' Clears both the rich-text item and the control text of each label.
    ''' </summary>
    Private Sub ClearPositionAndUnrealizedLabels()
        PositionLabel.Item.Text = String.Empty
        UnrealizedLabel.Item.Text = String.Empty
        PositionLabel.Text = String.Empty
        UnrealizedLabel.Text = String.Empty
    End Sub

    Private Sub AmountLostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxAmount.LostFocus
        AmountLostFocus()
    End Sub

    ''' <summary>
    ''' Parses the box text, falling back to the current amount. The value is then applied through
    ''' TradeAmount, which enforces the minimum and reformats the box.
    ''' </summary>
    Private Sub AmountLostFocus()
        Dim amt = Utils.GetAmountFromTextBoxValue(DefaultAmountBox().Text, _defaultAmount)

        ' The flag is cleared first, so after TradeAmount it reflects only this entry.
        _amountChangedToHubMin = False
        TradeAmount = amt
    End Sub

    ''' <summary>
    ''' For example, with a minimum of 1000, an entry of 500 becomes 1000 and sets
    ''' _amountChangedToHubMin; an entry of 5000 is kept unchanged.
    ''' </summary>
    Private Function EnforceMinimumAmount(ByVal amount As ULong) As ULong
        If amount < MinimumTradeSize(CurrencyPair) Then
            amount = MinimumTradeSize(CurrencyPair)
            _amountChangedToHubMin = True
        End If
        Return amount
    End Function

    ''' <summary>
    ''' Formats with group separators and at least one digit: 0 shows as "0" and 2500000 as
    ''' "2,500,000", followed by AddedText.
    ''' </summary>
    Private Function FormatAmount(ByVal amount As ULong) As String
        Return Format(amount, "#,###,###,##0") + AddedText()
    End Function

#Region "Moving control"
    ''' <summary>
    ''' A left press on the top row starts a drag. It hooks move and up handlers for this drag only,
    ''' records both locations and brings the tile to the front. Any button then selects the tile
    ''' through the presenter.
    ''' </summary>
    Private Sub TitlebarMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)


        ' With Movable set to False the press is ignored completely, including the selection.
        If _movable = True Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                AddHandler DecoratorTopRow.MouseUp, AddressOf TitlebarMouseUp
                AddHandler DecoratorTopRow.MouseMove, AddressOf TitlebarMouseMove

                _originalLocation = Me.Location
                _clickedLocation = e.Location
                Me.BringToFront()
            End If
            _displayPresenter.ItemSelected(e)
        End If

    End Sub


    Private Sub CloseButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

        RaiseEvent CloseMeEvent()
    End Sub

    ''' <summary>
    ''' Moves the tile, or the detached form, by the distance the cursor moved from where it was
    ''' pressed. For example, pressing at (10,5) and moving to (30,8) shifts it by (+20,+3).
    ''' </summary>
    Private Sub TitlebarMouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If Attached Then

            Me.Location = New Point(Me.Location.X - (_clickedLocation.X - e.X), Me.Location.Y - (_clickedLocation.Y - e.Y))
            ' Refreshing the parent repaints the area the tile has just left.
            Me.Parent.Refresh()

        Else
            Me.Parent.Location = New Point(Me.Parent.Location.X - (_clickedLocation.X - e.X), Me.Parent.Location.Y - (_clickedLocation.Y - e.Y))
        End If

        Refresh()

    End Sub

    ''' <summary>
    ''' The handlers are removed on the left release, so the next drag starts fresh from
    ''' TitlebarMouseDown.
    ''' </summary>
    Private Sub TitlebarMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            RemoveHandler DecoratorTopRow.MouseUp, AddressOf TitlebarMouseUp
            RemoveHandler DecoratorTopRow.MouseMove, AddressOf TitlebarMouseMove

            ' A click without movement ends without an event, so the container does not reposition
            ' the tile.
            If Me.Location = _originalLocation Then
                Return ' don't snap back
            End If


            ' A detached form has no grid to settle into, so no event is raised.
            If Not _attached Then

                Return
            End If

            RaiseEvent MoveCompletedEvent(Me)
        End If
    End Sub

    ''' <summary>
    ''' Returns the tile to the location recorded at the start of the drag.
    ''' </summary>
    Public Sub SnapbackToOriginalLocation()
        Me.Location = _originalLocation
    End Sub

#End Region

    ''' <summary>
    ''' Applies the theme. With white-label customisation the palette is inherited and applied;
    ''' otherwise each element takes its own theme fill. The buy and sell fills are skipped in
    ''' one-click mode, which sets its own. The odd/even background is reapplied last unless the
    ''' tile is active.
    ''' </summary>
    Public Sub SetColors()
        Try

            Dim whiteLabelCustomize As Boolean = WhiteLabelBoolean(ThemeItem.INSTRUMENT_USE_THEME, WhitelabelSection.instrumentsWL, False)

            If whiteLabelCustomize Then
                SetInheritance(PaletteInheritance.All)
                Me.MainPanel.ApplyPalette(Palette)
            Else
                SetInheritance(PaletteInheritance.None)
            End If
            If Not _oneClickMode Then
                If Not whiteLabelCustomize Then
                    Dim fi As NFillInfo = WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_BUYBUTTON_COLOR_N, WhitelabelSection.instrumentsWL)
                    SetNevronFillInfo(BuyButton, fi)
                    fi = WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_SELLBUTTON_COLOR_N, WhitelabelSection.instrumentsWL)
                    SetNevronFillInfo(SellButton, fi)
                End If
            Else
                OneClickMode = True
            End If
            ' The top row always takes the theme fill, even when a palette was applied above.
            SetNevronFillInfo(DecoratorTopRow, WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_TITLEBAR_CURR_COLOR_N, WhitelabelSection.instrumentsWL))
            If Not whiteLabelCustomize Then
                _fiBid = WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_BIDBUTTON_COLOR_N, WhitelabelSection.instrumentsWL)
                _fiOffer = WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_OFFERBUTTON_COLOR_N, WhitelabelSection.instrumentsWL)
            Else
                ' Under customisation the bid and offer fills are derived from the palette instead
                ' of the theme keys.
                ConvertToFillInfo(Palette, _fiBid)
                ConvertToFillInfo(Palette, _fiOffer)
            End If
            SetBidOfferButtonColors(True, _fiBid)
            SetBidOfferButtonColors(False, _fiOffer)

            SetNevronFillInfo(TitleLabel, WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_TITLEBAR_COLOR_N, WhitelabelSection.instrumentsWL))
            Dim bordercolor As Color = WhiteLabelColor(ThemeItem.INSTRUMENT_ITEM_BORDER_COLOR_N, WhitelabelSection.instrumentsWL, 0)
            Bid2.StrokeInfo.Color = bordercolor
            Offer2.StrokeInfo.Color = bordercolor
            SetPositionColorInfo(WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_POSITIONINFO_COLOR_N, WhitelabelSection.instrumentsWL))
            SetTextColor(WhiteLabelColor(ThemeItem.INSTRUMENT_ITEM_TEXT_COLOR, WhitelabelSection.instrumentsWL, 0))

            If Not _active Then
                If IsOdd() Then
                    SetPanelColor(True)
                Else
                    SetPanelColor(False)
                End If
            End If
        Catch ex As Exception
            ' A failure is logged, and the colours applied before it stay.
            logger.AddLine(logger.MessageType.Exception, "Exception in currencyItemCtrl/SetColors: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


#Region "Adding Handlers"
    ''' <summary>
    ''' Wires the drag start, the close button and the close event. It is called from Init, so both
    ''' constructors get these handlers.
    ''' </summary>
    Private Sub AddHandlers()
        AddHandler DecoratorTopRow.MouseDown, AddressOf TitlebarMouseDown
        AddHandler NButtonClose.Click, AddressOf CloseButtonClicked
        AddHandler CloseMeEvent, AddressOf CloseClicked
    End Sub

#End Region

    ''' <summary>
    ''' Lets the display presenter handle closing this tile.
    ''' </summary>
    Private Sub CloseClicked()
        _displayPresenter.ViewCloseButtonClicked(Me)
    End Sub

#Region "Handling FullBookCtrl"

    ''' <summary>
    ''' Detaches and disposes the book, drops the extra row and restores the height saved by
    ''' ChangeSize through the OriginalHeight backing field.
    ''' </summary>
    Private Sub RemoveFullBook()
        TableLayoutPanel1.Controls.Remove(_fbc)
        _fbc.Dispose()
        _fbc = Nothing
        _numrows -= 1
        TableLayoutPanel1.RowCount = _numrows
        Me.Height = _originalHeight
        MarketDepth(False)
    End Sub
    ''' <summary>
    ''' Places the book in a new last row spanning both columns, sizes it to the current width and
    ''' size class, and grows the tile by the book's height.
    ''' </summary>
    Private Sub AddFullBook()
        _fbc.Anchor = AnchorStyles.Left + AnchorStyles.Right + AnchorStyles.Top
        _numrows += 1
        _fbc.DesiredWidth = Me.Width
        _fbc.HeightFactor = _size
        TableLayoutPanel1.RowCount = _numrows
        ' _numrows was just incremented, so _numrows − 1 is the new last row.
        TableLayoutPanel1.Controls.Add(_fbc, 0, _numrows - 1)
        TableLayoutPanel1.SetColumnSpan(_fbc, 2)
        Me.Height += _fbc.Height
        MarketDepth(True)
    End Sub

#End Region

    Private Sub currencyCtrl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' All run-time setup on load is skipped inside the designer.
        If Not Path.GetFileName(Process.GetCurrentProcess().MainModule.FileName).ToLower() = "devenv.exe" Then

            _amountTip.UseFading = True


            ' Passing −1 clears both arrows and leaves −1 as the last price, so the first real
            ' tick on each side shows no arrow.
            DrawLastTickIndicator(QuickFixEngineConstants.ExecutionSide.Offer, -1)
            DrawLastTickIndicator(QuickFixEngineConstants.ExecutionSide.Bid, -1)
            InitializeStaticData()
            SetColors()

            SetColor(m_displayPosition)


            ' The white-label flag decides whether the top-of-book size labels are visible.
            Dim marketslippage As Boolean = WhiteLabelBoolean(WhiteLabelItem.ENABLE_MARKET_SLIPPAGE, "")
            ShowTopOfBookSize = marketslippage
            Me.RightToLeft = Windows.Forms.RightToLeft.No
            Me.NCheckBoxMarketSlippage.BackColor = Me.nudMarketSlippage.Palette.Control

        End If
    End Sub

    ''' <summary>
    ''' Parameterless constructor, used by the designer. It sets no pair and creates no presenters.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Init()

    End Sub

    Private Sub BidClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        HandleBid(e)
    End Sub
    Private Sub OfferClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        HandleOffer(e)
    End Sub

    Private Sub Sellclicked(ByVal sender As Object, ByVal e As System.EventArgs)
        HandleSell(e)
    End Sub
    Private Sub Buyclicked(ByVal sender As Object, ByVal e As System.EventArgs)
        HandleBuy(e)
    End Sub
    ''' <summary>
    ''' Builds a tile for one pair. It names the controls after the pair, sets the flags, wires the
    ''' click handlers, blanks both prices, creates the presenters and records the default size, the
    ''' size-class pixel sizes and the row fractions.
    ''' </summary>
    Public Sub New(ByVal curPair As String, ByVal numDec As Integer, ByVal type As InstrumentType, ByVal homecurrsymbol As String, ByVal netMode As Boolean)
        InitializeComponent()
        Init()
        ' Add any initialization after the InitializeComponent() call.
        CurrencyPair = curPair
        ' Suffixing names with the pair gives every tile's controls distinct names.
        btnBuy.Name = "btnBuy_" & curPair
        btnSell.Name = "btnSell_" & curPair
        NButtonClose.Name = "btnCurrencyClose_" & curPair
        TextBoxAmount.Name = "TextBoxAmount_" & curPair

        lblPositionInfo.Name = "lblPositionInfo_" & curPair
        lblUnrealized.Name = "lblUnrealized_" & curPair
        lblTitle.Name = "lblTitle_" & curPair
        lblHighAmt.Name = "lblHighAmt_" & curPair
        lblLowAmt.Name = "lblLowAmt_" & curPair
        lblBidAmt.Name = "lblBidAmt_" & curPair
        lblOfferAmt.Name = "lblOfferAmt_" & curPair
        lblBidBig.Name = "lblBidBig_" & curPair
        lblOfferBig.Name = "lblOfferBig_" & curPair

        ' The pair must have at least seven characters with the term code at index 4, for example
        ' "EUR/USD"; a shorter string throws ArgumentOutOfRangeException.
        BaseFlag = curPair.Substring(0, 3)
        TermFlag = curPair.Substring(4, 3)

        _numDecimalPlaces = numDec
        _depth = MarketLevel.TOB
        _attached = True
        _isNetMode = netMode
        Me.NButtonClose.Tag = curPair
        AddHandler Me.SellButton.Click, AddressOf Sellclicked
        AddHandler Me.BuyButton.Click, AddressOf Buyclicked
        AddHandler Me.Offer2.Click, AddressOf OfferClicked
        AddHandler Me.Offer3.Click, AddressOf OfferClicked
        AddHandler Me.Bid2.Click, AddressOf BidClicked
        AddHandler Me.Bid3.Click, AddressOf BidClicked

        ' Setting zero prices clears the labels and disables both trade sides before any data
        ' arrives.
        Bid = 0
        Offer = 0
        _displayPresenter = New InstrumentDisplayPresenter(Me)

        _dataPresenter = New InstrumentDataPresenter(Me)
        Dim desiredSize As Size

        NDecorator1.SizeToContent = False
        TableLayoutPanel1.RowCount = _numrows
        ' With slippage hidden, the control and the table are made 25 pixels shorter.
        If Not MarketSlippageVisible Then
            desiredSize = New Size(Width, Height - 25)
            Me.Size = desiredSize
            desiredSize = New Size(TableLayoutPanel1.Width, TableLayoutPanel1.Height - 25)
            TableLayoutPanel1.Size = desiredSize
        End If
        ' Taken after any shrinking, so every size class and ChangeSize scale from this final
        ' default.
        _defaultSize = Size


        _smallHeight = _defaultSize.Height * Utils.SMALL_FACTOR
        _smallWidth = _defaultSize.Width * Utils.SMALL_FACTOR
        _largeHeight = _defaultSize.Height * Utils.LARGE_FACTOR
        _largeWidth = _defaultSize.Width * Utils.LARGE_FACTOR
        _extraLargeHeight = _defaultSize.Height * Utils.XLARGE_FACTOR
        _extraLargeWidth = _defaultSize.Width * Utils.XLARGE_FACTOR

        ' Fractions of the final table height. For example, a 40-pixel row 0 in a 200-pixel table
        ' gives 0.2.
        ROW1_PERCENT = TableLayoutPanel1.RowStyles(0).Height / TableLayoutPanel1.Height
        ROW2_PERCENT = TableLayoutPanel1.RowStyles(1).Height / TableLayoutPanel1.Height
        ROW3_PERCENT = TableLayoutPanel1.RowStyles(2).Height / TableLayoutPanel1.Height
    End Sub


    Public Sub HandleBid(ByVal e As System.EventArgs) Implements IInstrumentDisplayView.HandleBid
        _displayPresenter.BidClicked(e)

    End Sub

    Public Sub HandleBuy(ByVal e As System.EventArgs) Implements IInstrumentDisplayView.HandleBuy
        _displayPresenter.BuyClicked(e)
    End Sub

    Public Sub HandleOffer(ByVal e As System.EventArgs) Implements IInstrumentDisplayView.HandleOffer
        _displayPresenter.OfferClicked(e)
    End Sub

    Public Sub HandleSell(ByVal e As System.EventArgs) Implements IInstrumentDisplayView.HandleSell
        _displayPresenter.SellClicked(e)
    End Sub

    ''' <summary>
    ''' The argument must be a MouseEventArgs; the cast throws for any other EventArgs.
    ''' </summary>
    Public Sub ItemSelected(ByVal e As System.EventArgs) Implements IInstrumentDisplayView.ItemSelected
        _displayPresenter.ItemSelected(CType(e, MouseEventArgs))
    End Sub

    Private Sub lblHighAmt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHighAmt.Click
        ItemClicked(CType(e, MouseEventArgs))
    End Sub

    Private Sub LblOfferAmt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOfferAmt.Click
        ItemClicked(CType(e, MouseEventArgs))
    End Sub

    ''' <summary>
    ''' A click on the outer panel selects the tile.
    ''' </summary>
    Private Sub PnlMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlMain.Click
        ItemClicked(CType(e, MouseEventArgs))
    End Sub

    Private Sub lblLowAmt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLowAmt.Click
        ItemClicked(CType(e, MouseEventArgs))
    End Sub

    Private Sub lblBidAmt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBidAmt.Click
        ItemClicked(CType(e, MouseEventArgs))
    End Sub


    Private Sub lblTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.Click
        ' Only a left click on the title toggles the full book.
        If CType(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then ChangeMarketDepth()

    End Sub

    Public Sub ChangeMarketDepth() Implements IInstrumentDisplayView.ChangeMarketDepth
        ' When MaximumDepthShown is 0 or less, the book can never be opened.
        If MaximumDepthShown <= 0 Then
            Return
        End If
        If _depth = MarketLevel.FULL_BOOK Then
            _depth = MarketLevel.TOB
            ShowMarketDepth(False)
        Else
            _depth = MarketLevel.FULL_BOOK
            ShowMarketDepth(True)

        End If

    End Sub

    Private Sub ShowMarketDepth(ByVal show As Boolean)
        If show Then
            ' The book is built over the data presenter's bid and offer views, and its grid clicks
            ' are relayed as order requests.
            FullBookControl = New FullBookCtrl(_dataPresenter.FullBookBidView, _dataPresenter.FullBookOfferView)
            AddHandler FullBookControl.GridClickedEvent, AddressOf FullBookOrderRequest
            AddFullBook()
        Else
            ' The handler is removed before RemoveFullBook disposes the control.
            RemoveHandler FullBookControl.GridClickedEvent, AddressOf FullBookOrderRequest
            RemoveFullBook()
        End If
    End Sub
    ''' <summary>
    ''' Passes the clicked rate, amount and side to FullBookOrderEvent listeners.
    ''' </summary>
    Private Sub FullBookOrderRequest(ByVal rate As Double, ByVal amount As ULong, ByVal sd As QuickFixEngineConstants.SideType)
        RaiseEvent FullBookOrderEvent(rate, amount, sd)
    End Sub


    Private Sub DecoratorTopRow_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DecoratorTopRow.DragDrop
        ' Uses the drop event's X and Y directly as the new location.
        Me.Location = New Point(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' Hides the low and high captions and the size labels, and fills the texts with fixed letters.
    ''' </summary>
    Public Sub SetReadOnly()
        NRichTextLabel1.Visible = False
        NRichTextLabel3.Visible = False
        Me.lblBidAmt.Visible = False
        Me.lblOfferAmt.Visible = False
        CurrencyPair = "A"
        Bid2.Item.Text = "C"
        Offer2.Item.Text = "D"
        SellButton.Text = "E"
        BuyButton.Text = "F"
        PositionLabel.Item.Text = "G"
        PriceDifference.Item.Text = "G"

    End Sub

#Region "Bindings Controls"

    ''' <summary>
    ''' Sets the base flag image from the first three letters of the pair.
    ''' </summary>
    Private WriteOnly Property BaseFlag() As String
        Set(ByVal value As String)
            Me.lblBaseFlag.Item.Image = FlagSelector(value)
        End Set
    End Property

    Private WriteOnly Property TermFlag() As String
        Set(ByVal value As String)
            Me.lblTermFlag.Item.Image = FlagSelector(value)
        End Set
    End Property

    Private ReadOnly Property BigFigureBidLabel() As NRichTextLabel
        Get
            Return lblBidBig
        End Get

    End Property

    Private ReadOnly Property BigFigureOfferLabel() As NRichTextLabel
        Get
            Return lblOfferBig
        End Get

    End Property

    Public ReadOnly Property TopRowDecorator As NDecorator
        Get
            Return DecoratorTopRow
        End Get
    End Property

    Private ReadOnly Property TitleLabel() As NRichTextLabel
        Get
            Return lblTitle
        End Get
    End Property

    Private ReadOnly Property MainPanel() As NDecorator
        Get
            Return pnlMain2
        End Get
    End Property

    Public ReadOnly Property SellButton() As NButton
        Get
            Return Me.btnSell

        End Get
    End Property

    Public ReadOnly Property BuyButton() As NButton
        Get
            Return Me.btnBuy
        End Get
    End Property
    Public ReadOnly Property Bid2 As NRichTextLabel
        Get
            Return lblBid2
        End Get
    End Property

    Private ReadOnly Property Bid3() As NRichTextLabel
        Get
            Return lblBid3
        End Get
    End Property

    Private ReadOnly Property BidMainPanel() As NDecorator
        Get
            Return NDecorator2
        End Get
    End Property

    Private ReadOnly Property UnrealizedLabel() As NRichTextLabel
        Get
            Return lblUnrealized
        End Get
    End Property

    Public ReadOnly Property PositionLabel() As NRichTextLabel
        Get
            Return lblPositionInfo
        End Get
    End Property

    Public ReadOnly Property Offer2() As NRichTextLabel
        Get
            Return lblOffer2
        End Get
    End Property

    Private ReadOnly Property Offer3() As NRichTextLabel
        Get
            Return lblOffer3
        End Get

    End Property


    Private ReadOnly Property OfferMainPanel() As NDecorator
        Get
            Return NDecorator1
        End Get
    End Property

    Public Property High() As String Implements IInstrumentDisplayView.High
        Get
            Return lblHighAmt.Item.Text
        End Get
        Set(ByVal value As String)
            ' The low text's length, not the high text's, decides in Spread whether the row is
            ' relaid.
            lblHighAmt.Item.Text = value
        End Set
    End Property

    Public Property Low() As String Implements IInstrumentDisplayView.Low
        Get
            Return lblLowAmt.Item.Text
        End Get
        Set(ByVal value As String)
            lblLowAmt.Item.Text = value
        End Set
    End Property

    Public ReadOnly Property PriceDifference() As NRichTextLabel
        Get
            Return lblPriceDifference
        End Get
    End Property

    Public Property BidSize() As String Implements IInstrumentDisplayView.BidSize
        Get
            Return lblBidAmt.Item.Text
        End Get
        Set(ByVal value As String)
            lblBidAmt.Item.Text = value
        End Set
    End Property

    Public Property OfferSize() As String Implements IInstrumentDisplayView.OfferSize
        Get
            Return lblOfferAmt.Item.Text
        End Get
        Set(ByVal value As String)
            lblOfferAmt.Item.Text = value
        End Set
    End Property

    Public Property Offer() As Double Implements IInstrumentDisplayView.Offer
        Get
            Return _lastoffer
        End Get
        Set(ByVal value As Double)
            ' Runs before _lastoffer is replaced, so the arrow reflects the change from the
            ' previous offer.
            DrawLastTickIndicator(QuickFixEngineConstants.ExecutionSide.Offer, value)
            _lastoffer = value
            Me.Offer2.Tag = value
            ' A zero offer clears the offer text and disables the buy side. The spread label is
            ' left unchanged here.
            If value = 0 Then
                Offer1 = ""
                Me.Offer2.Item.Text = ""
                Me.lblOffer3.Item.Text = ""
                Me.lblOfferBig.Item.Text = String.Empty
                DisableEnableBuySell()
                Return

            End If
            Dim pb As New priceBreakdown(value, _numDecimalPlaces)
            Offer1 = pb.NonPip
            Offer2.Item.Text = pb.Pip()
            lblOffer3.Item.Text = pb.FractionalPip()
            BigFigureOfferLabel.Item.Text = Offer1
            DisableEnableBuySell()
        End Set
    End Property

    ''' <summary>
    ''' Buying uses the offer and selling uses the bid, so each button, and its pip and big-figure
    ''' labels, are enabled only while that side's price is nonzero.
    ''' </summary>
    Private Sub DisableEnableBuySell()
        BuyButton.Enabled = Offer <> 0
        SellButton.Enabled = Bid <> 0
        Offer3.Enabled = BuyButton.Enabled
        Offer2.Enabled = BuyButton.Enabled
        Bid3.Enabled = SellButton.Enabled
        Bid2.Enabled = SellButton.Enabled
        BigFigureOfferLabel.Enabled = BuyButton.Enabled
        BigFigureBidLabel.Enabled = SellButton.Enabled
    End Sub

    ''' <summary>
    ''' Shows or hides the bid and offer size labels together; the getter reports the offer label.
    ''' </summary>
    Public Property ShowTopOfBookSize() As Boolean Implements IInstrumentDisplayView.ShowTopOfBookSize
        Get
            Return lblOfferAmt.Visible
        End Get
        Set(ByVal value As Boolean)
            lblOfferAmt.Visible = value
            lblBidAmt.Visible = value
        End Set
    End Property

    Public Property Position() As IPositionView Implements IInstrumentDisplayView.Position
        Get
            Return _positionInfo
        End Get
        Set(ByVal value As IPositionView)
            ' The cast assumes a positionItem. SetPositionInfo may then replace the stored value
            ' with Nothing for the sentinel.
            _positionInfo = CType(value, positionItem)
            SetPositionInfo(CType(value, positionItem))
            If value IsNot Nothing Then
                Dim sd = My.Resources.sell
                ' The closing side is the opposite of the position's sign: a negative size buys
                ' and any other size sells.
                If (value.Size < 0) Then
                    sd = My.Resources.buy
                End If
                Dim qctButtonToolTipHeader As String = My.Resources.closeposition
                Dim qctButtonToolTipFooter As String = "Click to place a market order to " & sd & " " & AmountAsString(CLng(value.Size), False, -1)

                ' Builds the header and footer text from the position before they are set on the
                ' tooltip.
                positionItem.GetPositionInfoString(value, qctButtonToolTipHeader, qctButtonToolTipFooter)

                SetPositionToolTip(qctButtonToolTipHeader, qctButtonToolTipFooter)

            End If
        End Set
    End Property
#End Region

    Public Overloads Property Enabled() As Boolean Implements IInstrumentDisplayView.Enabled
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    Public Overloads Property Visible() As Boolean Implements IInstrumentDisplayView.Visible
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    ''' <summary>
    ''' In one-click mode both buttons use the one-click fill on a fixed colour scheme. Without it,
    ''' they take the white-label palette or the theme buy and sell fills.
    ''' </summary>
    Public Property OneClickMode As Boolean Implements IInstrumentDisplayView.OneClickMode
        Get
            Return _oneClickMode
        End Get
        Set(ByVal value As Boolean)
            _oneClickMode = value
            Dim whiteLabelPalette = WhiteLabelSupport.Palette
            If value Then


                SetInheritance(PaletteInheritance.None)
                BuyButton.Palette.BaseScheme = ColorScheme.Office2010Black
                SellButton.Palette.BaseScheme = ColorScheme.Office2010Black
                SetNevronFillInfo(BuyButton, WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_ONECLICK_COLOR_N, WhitelabelSection.instrumentsWL))
                SetNevronFillInfo(SellButton, WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_ONECLICK_COLOR_N, WhitelabelSection.instrumentsWL))
                ' Commits whatever is typed in the amount box, so one-click orders use a checked
                ' amount.
                AmountLostFocus()
            Else

                Dim whitelabel_changing_control_palette_colors As Boolean = WhiteLabelBoolean(ThemeItem.INSTRUMENT_USE_THEME, WhitelabelSection.instrumentsWL, False)
                If whitelabel_changing_control_palette_colors Then


                    SetInheritance(PaletteInheritance.All)
                    Me.BuyButton.ApplyPalette(whiteLabelPalette)
                    Me.SellButton.ApplyPalette(whiteLabelPalette)
                    Me.DefaultAmountBox().ApplyPalette(whiteLabelPalette)
                Else

                    BuyButton.Palette.BaseScheme = Palette.BaseScheme
                    SellButton.Palette.BaseScheme = Palette.BaseScheme
                    SetNevronFillInfo(BuyButton, WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_BUYBUTTON_COLOR_N, WhitelabelSection.instrumentsWL))
                    SetNevronFillInfo(SellButton, WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_SELLBUTTON_COLOR_N, WhitelabelSection.instrumentsWL))

                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Returns −1 while the numeric box is hidden.
    ''' </summary>
    Public Shadows Property MarketSlippage As Double Implements IInstrumentDisplayView.marketSlippage
        Get
            If Me.nudMarketSlippage.Visible Then
                Return nudMarketSlippage.Value
            End If

            Return -1
        End Get
        Set(ByVal value As Double)
            nudMarketSlippage.Value = CDec(value)
        End Set
    End Property

    Public Property MarketSlippageEnabled As Boolean Implements IInstrumentDisplayView.marketSlippageEnabled
        Get
            ' Reports True only while the checkbox is both visible and checked.
            Return NCheckBoxMarketSlippage.Visible AndAlso NCheckBoxMarketSlippage.Checked
        End Get
        Set(ByVal value As Boolean)
            NCheckBoxMarketSlippage.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides the checkbox and the numeric box together; the getter reports the checkbox.
    ''' </summary>
    Public Property MarketSlippageVisible As Boolean Implements IInstrumentDisplayView.MarketSlippageVisible
        Get
            Return NCheckBoxMarketSlippage.Visible
        End Get
        Set(ByVal value As Boolean)
            NCheckBoxMarketSlippage.Visible = value
            nudMarketSlippage.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Reapplies the localised captions and tooltips for the current language.
    ''' </summary>
    Public Sub ChangeLanguage() Implements IInstrumentDisplayView.ChangeLanguage
        InitializeStaticData()
    End Sub


End Class
