Imports System.Windows.Forms
Imports TradeBaseClasses
Imports Utilities
Imports Foundation
Imports Nevron.UI.WinForm.Controls
Imports valrinex.prochart.chart
Imports TradeBaseClasses.Currency
Imports obmelor.client.app.charting.prochart.orders.core
Imports valrinex.prochart
Imports ILOG.J2CsMapping.Util
Imports ILOG.J2CsMapping.Collections
Imports valrinex.prochart.orders
Imports valrinex.prochart.control

Public Class veProChart


    Public Event TemplateSavedEvent(ByVal templatename As String)

    Public Event TemplateLoadedEvent()


    Private _ccyInfo As TradeBaseClasses.CurrencyItem
    Private _options As ChartingOptions

    Public Shared defaultChartStyle As String

    Public Property ChartForeColor() As net.awt.Color
        Get
            Return chartApplicationPanel1.GetChartPanel().styleConstants.axisLabelColor
        End Get
        Set(ByVal value As net.awt.Color)
            chartApplicationPanel1.GetChartPanel().styleConstants.axisLabelColor = value
            chartApplicationPanel1.GetChartPanel().styleConstants.priceColor = value
        End Set
    End Property

    Public ReadOnly Property TemplateString() As String
        Get

            Dim retstr As String = String.Empty
            Try
                retstr = chartApplicationPanel1.GetVikingChartTemplateString()

            Catch ex As Exception
                Foundation.logger.AddLine(logger.MessageType.GuiError, "Exception in veProChart/TemplateString: " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
            Return retstr

        End Get
    End Property


    Public Property ChartType() As Integer
        Get
            Return chartApplicationPanel1.ChartType()
        End Get
        Set(ByVal value As Integer)
            chartApplicationPanel1.ChartType = value
        End Set
    End Property

    Public ReadOnly Property TimeInterval() As valrinex.prochart.control.Interval
        Get
            Return chartApplicationPanel1.GetInterval()
        End Get
    End Property


    Public Property ChartBackColor() As net.awt.Color
        Get
            Return chartApplicationPanel1.GetChartPanel().styleConstants.backgroundColor
        End Get
        Set(ByVal value As net.awt.Color)
            chartApplicationPanel1.GetChartPanel().styleConstants.backgroundColor = value

        End Set
    End Property
    Public Property ChartBackColor2() As net.awt.Color
        Get
            Return valrinex.prochart.chart.Background.baseColor
        End Get
        Set(ByVal value As net.awt.Color)
            valrinex.prochart.chart.Background.baseColor = value
        End Set
    End Property

    Public Property ChartUpTickColor() As net.awt.Color
        Get
            Return chartApplicationPanel1.GetChartPanel().styleConstants.upColor
        End Get
        Set(ByVal value As net.awt.Color)
            chartApplicationPanel1.GetChartPanel().styleConstants.upColor = value
        End Set
    End Property

    Public Property CursorStyle() As valrinex.prochart.control.CursorStyle
        Get
            Return chartApplicationPanel1.CursorStyle
        End Get
        Set(ByVal value As valrinex.prochart.control.CursorStyle)
            chartApplicationPanel1.CursorStyle = value
            chartApplicationPanel1.ActivePointersVisible = True
        End Set
    End Property

    Public Property ChartDownTickColor() As net.awt.Color
        Get
            Return chartApplicationPanel1.GetChartPanel().styleConstants.downColor
        End Get
        Set(ByVal value As net.awt.Color)
            chartApplicationPanel1.GetChartPanel().styleConstants.downColor = value
        End Set
    End Property

    Public Property GridColor() As net.awt.Color
        Get
            Return chartApplicationPanel1.GetChartPanel().styleConstants.gridColor
        End Get
        Set(ByVal value As net.awt.Color)
            chartApplicationPanel1.GetChartPanel().styleConstants.gridColor = value

        End Set
    End Property


    Public Sub RedrawChart()

        chartApplicationPanel1.GetChartPanel().RedrawChart()

    End Sub
    Private Sub veProChart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitColors()
        chartApplicationPanel1.Dock = DockStyle.Fill


        chartApplicationPanel1.SetVolumeVisible(False)

        Me.Controls.Add(chartApplicationPanel1)

    End Sub

    Public Sub SetContextMenu(ByVal cms As System.Windows.Forms.ContextMenuStrip)
        _cm = cms
        _cm.Items.Insert(0, Me.tsmBuy)
        _cm.Items.Insert(1, Me.tsmSell)
        chartApplicationPanel1.SetContextMenu(_cm)

    End Sub
#Region "Menu Processing"

    Private Sub timeIncrement_DropDownItemClicked(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)

        e.Command.Checked = True
        Execute("SCH;title;~CCY~;C;" + CStr(CInt(e.Command.Properties.Tag)) + ";~DURATION~;" & "20#TCK;1#BCL;1")
    End Sub

#End Region

    Public Sub InitColors()
        ChartBackColor = New net.awt.Color(WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_BACKGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.chartWL, 0))
        ChartBackColor2 = New net.awt.Color(WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_BACKGROUND_COLOR2, WhiteLabelSupport.WhitelabelSection.chartWL, ChartBackColor.netColor.ToArgb()))
        ChartForeColor = New net.awt.Color(WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_FOREGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.chartWL, 0))
        ChartDownTickColor = New net.awt.Color(WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_DOWNTICK_COLOR, WhiteLabelSupport.WhitelabelSection.chartWL, 0))
        ChartUpTickColor = New net.awt.Color(WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_UPTICK_COLOR, WhiteLabelSupport.WhitelabelSection.chartWL, 0))
        GridColor = New net.awt.Color(WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_GRID_COLOR, WhiteLabelSupport.WhitelabelSection.chartWL, 0))
        RedrawChart()
    End Sub

    Public Sub SetZoomLevel(ByVal zoom As Integer)
        Dim zoomstr As String
        zoomstr = "SCR;"
        zoomstr &= zoom
        Execute(zoomstr)
    End Sub
    Private WithEvents _orderContainer As ProchartOrderContainer
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Init()

        ' Add any initialization after the InitializeComponent() call.
        Dim infoLabel As FixedTextLabel
        Dim orderCallBack As ModifyOrderCallBack
        Dim dataReaderClass As [String] = "Processing.com.obmelor.charting.DataReader"

        Dim props As New ILOG.J2CsMapping.Util.Properties()
        props.SetProperty("dataProducer", dataReaderClass)
        props.SetProperty("debug", "true")
        props.SetProperty("useDropShadow", "false")
        props.SetProperty("oneRowTimeAxisGap", "16")
        props.SetProperty("twoRowTimeAxisGap", "33")
        props.SetProperty("axisMinuteFormat", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern)
        props.SetProperty("axisHourFormat", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern)
        props.SetProperty("axisDayFormat", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern)
        props.SetProperty("axisMonthFormat", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.YearMonthPattern)
        props.SetProperty("axisYearFormat", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.YearMonthPattern)
        props.SetProperty("hourMinuteFormat", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern)
        props.SetProperty("monthFormat", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern)
        props.SetProperty("yearFormat", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern)
        props.SetProperty("dayFormat", Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern)
        props.SetProperty("outlinePlotareas", "True")
        chartApplicationPanel1 = New valrinex.prochart.control.ChartApplicationPanel(props)
        orderCallBack = New ModifyOrderCallBack(AddressOf ModifyOrder)
        _orderContainer = New ProchartOrderContainer(Me.chartApplicationPanel1.GetChartPanel(), orderCallBack)

        chartApplicationPanel1.GetChartPanel().innerChart.priceWindow.annotations.Add(_orderContainer)

        valrinex.prochart.Strings.localizedStrings.SetProperty("DataHandler.dataUnavailableMessage", My.Resources.dataunavailablemessage)
        infoLabel = New FixedTextLabel(chartApplicationPanel1.GetChartPanel())


        chartApplicationPanel1.AddAnnotation(infoLabel)


    End Sub


    Public Sub ApplyTemplate(ByVal template As String)


        Try

            If (Not [String].IsNullOrEmpty(template)) Then

                chartApplicationPanel1.ApplyTemplate(template)
                RaiseEvent TemplateLoadedEvent()

            End If

        Catch ex As Exception
            Foundation.logger.AddLine(logger.MessageType.GuiError, "Exception in chart/ApplyTemplate: " & ex.Message & vbCrLf & ex.StackTrace)

        End Try


    End Sub

    Public Function GetVEInterval(ByVal interval As Integer, ByVal incrtype As Integer) As Integer

        Select Case incrtype
            Case TimeIncrement.DayIncrement
                Return valrinex.prochart.control.Interval.Daily
            Case TimeIncrement.Weekly
                Return valrinex.prochart.control.Interval.Weekly
            Case TimeIncrement.HourIncrement
                Select Case interval
                    Case 2
                        Return valrinex.prochart.control.Interval.TwoHours
                    Case 4
                        Return valrinex.prochart.control.Interval.FourHours
                    Case 6
                        Return 1
                    Case 8
                        Return valrinex.prochart.control.Interval.EightHours
                    Case Else
                        Return valrinex.prochart.control.Interval.OneHour

                End Select
            Case TimeIncrement.MinuteIncrement
                Select Case interval
                    Case 5
                        Return valrinex.prochart.control.Interval.FiveMinutes
                    Case 10
                        Return valrinex.prochart.control.Interval.TenMinutes
                    Case 15
                        Return valrinex.prochart.control.Interval.FifteenMinutes
                    Case 30
                        Return valrinex.prochart.control.Interval.ThirtyMinutes
                    Case Else
                        Return valrinex.prochart.control.Interval.OneMinute

                End Select
            Case Else
                Return 0
        End Select


    End Function
    Private _verticalLines As Array
    Public Sub ToggleDayMarkers(ByVal makeVisible As Boolean)
        If makeVisible Then
            If Not _verticalLines Is Nothing Then
                chartApplicationPanel1.GetChartPanel().innerChart.verticalLines.AddRange(_verticalLines)
            Else
                chartApplicationPanel1.RedrawChart()
            End If
        Else
            _verticalLines = chartApplicationPanel1.GetChartPanel().innerChart.verticalLines.ToArray()
            chartApplicationPanel1.GetChartPanel().innerChart.verticalLines.Clear()

        End If
    End Sub

    Dim _sigDigit As Integer
    Public Sub Start(ByVal cinfo As CurrencyItem, ByVal significantDigits As Integer, ByVal type As Integer, ByVal interval As Integer)

        _ccyInfo = cinfo
        _sigDigit = significantDigits
        If (_ccyInfo.Currency.Contains("XAU") OrElse _ccyInfo.Currency.Contains("XAG")) Then
            chartApplicationPanel1.GetChartPanel().dataHandler.panel.innerChart.labelMargin = 70
        Else
            chartApplicationPanel1.GetChartPanel().dataHandler.panel.innerChart.labelMargin = 50
        End If

        Dim veInterval As Integer = GetVEInterval(interval, type)

        chartApplicationPanel1.DoCommand("SCH;title;" & _ccyInfo.Currency & ";C;" & veInterval & ";" & _duration & ";" & "20#BCL;1#TCK;1#")

    End Sub
    Public Sub InitializeChart()

        chartApplicationPanel1.UseDashedGridlines = True


    End Sub

    Public Sub ClearChart()
        chartApplicationPanel1.GetChartPanel().dataHandler.ClearCurrentData()
        chartApplicationPanel1.GetChartPanel().RedrawChart()

    End Sub

    Public Sub DrawDynamicLine(ByVal val As Boolean)

        chartApplicationPanel1.DynamicLineActive = val
        If (val) Then

            chartApplicationPanel1.DoCommand("#LST;1")

        Else
            chartApplicationPanel1.DoCommand("#LST;0")

        End If

    End Sub

    Public Function GetBarsShown() As Integer
        Dim Bar2 As Integer
        Dim totalbars As Integer = 0
        Dim startbar As Integer = 0

        Try
            If Not (chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.dateTimeValues Is Nothing) Then

                totalbars = chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.dateTimeValues.Length
                If chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.clippedStartIndex.HasValue Then
                    startbar = CInt(chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.clippedStartIndex)
                End If

                Bar2 = totalbars - 1
                If chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.clippedEndIndex.HasValue Then
                    Bar2 = CInt(chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.clippedEndIndex) - 1
                End If
            End If

            Return Bar2 - startbar

        Catch ex As Exception
            Return 0

        End Try

    End Function
    Public Function FirstVisibleDate() As DateTime

        Dim startIndex As Integer
        If (chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.clippedStartIndex Is Nothing) Then
            startIndex = 0
        Else
            startIndex = chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.clippedStartIndex
        End If

        Return chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.dateTimeValues(startIndex)

    End Function
    Public Function LastVisibleDate() As DateTime

        Dim rightIndex As System.Nullable(Of Integer)

        Dim totalbars = chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.dateTimeValues.Length

        rightIndex = totalbars + 1
        If (chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.clippedEndIndex IsNot Nothing) Then
            rightIndex = chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.clippedEndIndex

        End If
        If (rightIndex > totalbars) Then
            rightIndex = totalbars - 1
        End If
        Return chartApplicationPanel1.GetChartPanel().innerChart.timeAxis.dateTimeValues(rightIndex - 1)

    End Function
    Private Sub _cm_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles _cm.Closing
        chartApplicationPanel1.GetChartPanel().menuVisible = False
    End Sub

    Private Sub _cm_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles _cm.Opening

        Try
            chartApplicationPanel1.GetChartPanel().menuVisible = True

            Dim x As Integer = System.Windows.Forms.Control.MousePosition.X - Me.AccessibilityObject.Bounds.X
            Dim y As Integer = System.Windows.Forms.Control.MousePosition.Y - Me.AccessibilityObject.Bounds.Y

            Dim p As System.Drawing.Point
            p.X = x
            p.Y = y

            _priceBuySell = chartApplicationPanel1.GetContextMenuPrice()

            Dim sigfig As String = "#."
            For i As Integer = 1 To _sigDigit
                sigfig += "#"
            Next
            If (_priceBuySell <> 0) Then
                _priceBuySell = Format(_priceBuySell, sigfig)
            End If
            tsmBuy.Text = My.Resources.buyat & " " & _priceBuySell & "..."
            tsmSell.Text = My.Resources.sellat & " " & _priceBuySell & "..."

        Finally
        End Try

    End Sub

#Region "BuySell Orders"
    Public Event RaiseBuyOrderEvent(ByVal symbol As String, ByVal price As Double)
    Public Event RaiseSellOrderEvent(ByVal symbol As String, ByVal price As Double)


    Private _priceBuySell As Double

    Private WithEvents _cm As ContextMenuStrip

    Friend WithEvents tsmBuy As New ToolStripMenuItem()
    Friend WithEvents tsmSell As New ToolStripMenuItem()

    Private Sub BuyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBuy.Click
        RaiseEvent RaiseBuyOrderEvent(_ccyInfo.Currency, _priceBuySell)

    End Sub

    Private Sub SellToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSell.Click
        RaiseEvent RaiseSellOrderEvent(_ccyInfo.Currency, _priceBuySell)

    End Sub
#End Region

    Public Function AddExecution(ByVal [key] As String, ByVal t_time As DateTime, ByVal t_price As Double, ByVal sd As Utilities.QuickFixEngineConstants.SideType, ByVal size As ULong) As AnnotationSample

        Dim e As New ExecutionMarker(chartApplicationPanel1.GetChartPanel(), String.Empty, t_price, CLng(t_time.Ticks / TimeSpan.TicksPerMillisecond), sd, size)
        chartApplicationPanel1.AddAnnotation(e)
        chartApplicationPanel1.GetChartPanel().RedrawChart()

        Return e

    End Function

    Public Sub RemoveExecution(ByVal e As AnnotationSample)
        e.Remove()
        chartApplicationPanel1.GetChartPanel().RedrawChart()
    End Sub

    Public Function AddVwapLine(ByVal t_level As Double, ByVal [key] As String, ByVal size As ULong, ByVal positionId As String, ByVal pt As PositionType) As Line

        Dim c As ModifyOrderPositionCallBack = New ModifyOrderPositionCallBack(AddressOf OrderPosition)
        Dim l As Line = New Line(chartApplicationPanel1.GetChartPanel(), String.Empty, t_level, CLng(Now.Ticks / TimeSpan.TicksPerMillisecond), pt, size, positionId, c)
        chartApplicationPanel1.AddAnnotation(l)

        Return l


    End Function
    Public Sub RemoveVwapLine(ByVal l As Line)

        l.Remove()
        chartApplicationPanel1.RemoveAnnotation(l)

    End Sub

    Public Sub RemoveOrder(ByVal a As AbstractOrder)
        Me._orderContainer.RemoveOrder(a)
    End Sub
    Public Function AddOrder(ByVal [key] As String, ByVal t_time As Date, ByVal t_price As Double, ByVal t_symbolType As SymbolType, ByVal ot As Char, ByVal order As BaseOrderType) As AbstractOrder

        Dim bsType As OrderInfo_Constants.BuySell
        If (t_symbolType = SymbolType.Bid) Then
            bsType = OrderInfo_Constants.BuySell.BuyString
        Else
            bsType = OrderInfo_Constants.BuySell.SellString

        End If
        Dim o As AbstractOrder = Nothing

        If (order.OrderType = BaseOrderType.LimitOrder) Then
            o = New SimpleOrder(Me._orderContainer, order, t_price, bsType, 1)
        ElseIf (order.OrderType = BaseOrderType.StopOrder) Then
            o = New StopOrder(Me._orderContainer, order, t_price, bsType, 1)
        ElseIf (order.OrderType = BaseOrderType.StopLimitOrder) Then
            o = New StopLimitOrder(Me._orderContainer, order, t_price, bsType, 1)


        End If

        o.SignificantDigits = _sigDigit
        Me._orderContainer.AddOrder(o)

        Me.chartApplicationPanel1.GetChartPanel().RedrawChart()
        Return o

    End Function
    Private Function FormatDate(ByVal t_time As DateTime) As String
        Return t_time.ToString("yyyy MMdd HH:mm")
    End Function

    Private Sub Init()
        If _translationToResourceHash Is Nothing Then

            BuildTranslationHash()
        End If
    End Sub
    Private Shared _translationToResourceHash As Generic.Dictionary(Of String, String) = Nothing
    Private Shared _translationFromResourceHash As Generic.Dictionary(Of String, String) = Nothing
    Private Sub BuildTranslationHash()

        _translationToResourceHash = New Generic.Dictionary(Of String, String)()
        _translationToResourceHash.Add("Three Line Break", My.Resources.threelinebreak)
        _translationToResourceHash.Add("OHLC", My.Resources.ohlc)
        _translationToResourceHash.Add("Candle", My.Resources.candle)


        _translationToResourceHash.Add("Simple Moving Average", My.Resources.simplemovingaverage)
        _translationToResourceHash.Add("Exponential Moving Average", My.Resources.exponentialmovingaverage)
        _translationToResourceHash.Add("Time Series Moving Average", My.Resources.timeseriesmovingaverage)
        _translationToResourceHash.Add("Triangular Moving Average", My.Resources.triangularmovingaverage)
        _translationToResourceHash.Add("Variable Moving Average", My.Resources.variablemovingaverage)
        _translationToResourceHash.Add("VIDYA Moving Average", My.Resources.vidyamovingaverage)
        _translationToResourceHash.Add("Welles Wilder Smoothing", My.Resources.welleswildersmoothing)

        _translationToResourceHash.Add("Williams %R", My.Resources.williams)
        _translationToResourceHash.Add("Williams Accumulation Distribution", My.Resources.williamsaccumulationdistribution)
        _translationToResourceHash.Add("Vertical Horizontal Filter", My.Resources.verticalhorizontalfilter)
        _translationToResourceHash.Add("Ultimate Oscillator", My.Resources.ultimateoscillator)
        _translationToResourceHash.Add("True Range", My.Resources.truerange)
        _translationToResourceHash.Add("TRIX", My.Resources.trix)

        _translationToResourceHash.Add("Rainbow Oscillator", My.Resources.rainbowoscillator)
        _translationToResourceHash.Add("Price Oscillator", My.Resources.priceoscillator)
        _translationToResourceHash.Add("Parabolic SAR", My.Resources.parabolicsar)
        _translationToResourceHash.Add("Momentum Oscillator", My.Resources.momentumoscillator)
        _translationToResourceHash.Add("MACD", My.Resources.macd)
        _translationToResourceHash.Add("Directional Movement System", My.Resources.directionalmovementsystem)
        _translationToResourceHash.Add("Detrended Price Oscillator", My.Resources.detrendedpriceoscillator)
        _translationToResourceHash.Add("Chande Momentum Oscillator", My.Resources.chandemomentumoscillator)
        _translationToResourceHash.Add("Chaikin Volatility", My.Resources.chaikinvolatility)
        _translationToResourceHash.Add("Aroon", My.Resources.aroon)
        _translationToResourceHash.Add("Aroon Oscillator", My.Resources.aroonoscillator)
        _translationToResourceHash.Add("Linear Regression R-Squared", My.Resources.linearregressionrsquared)
        _translationToResourceHash.Add("Linear Regression Forecast", My.Resources.linearregressionforecast)
        _translationToResourceHash.Add("Linear Regression Slope", My.Resources.linearregressionslope)
        _translationToResourceHash.Add("Linear Regression Intercept", My.Resources.linearregressionintercept)
        _translationToResourceHash.Add("Performance Index", My.Resources.performanceindex)
        _translationToResourceHash.Add("Commodity Channel Index", My.Resources.commoditychannelindex)
        _translationToResourceHash.Add("Weighted Close", My.Resources.weightedclose)
        _translationToResourceHash.Add("Typical Price", My.Resources.typicalprice)
        _translationToResourceHash.Add("Standard Deviation", My.Resources.standarddeviation)
        _translationToResourceHash.Add("Price ROC", My.Resources.priceroc)
        _translationToResourceHash.Add("Median Price", My.Resources.medianprice)
        _translationToResourceHash.Add("High Minus Low", My.Resources.highminuslow)

        _translationToResourceHash.Add("Bollinger Bands", My.Resources.bollingerbands)
        _translationToResourceHash.Add("Fractal Chaos Bands", My.Resources.fractalchaosbands)
        _translationToResourceHash.Add("High/Low Bands", My.Resources.highlowbands)
        _translationToResourceHash.Add("Swing Index", My.Resources.swingindex)
        _translationToResourceHash.Add("Accumulative Swing Index", My.Resources.accumulativeswingindex)

        _translationToResourceHash.Add("Mass Index", My.Resources.massindex)
        _translationToResourceHash.Add("Money Flow Index", My.Resources.moneyflowindex)
        _translationToResourceHash.Add("Relative Strength Index", My.Resources.relativestrengthindex)
        _translationToResourceHash.Add("Stochastic Oscillator", My.Resources.stochasticoscillator)
        _translationToResourceHash.Add("Stochastic Momentum Index", My.Resources.stochasticmomentumindex)
        _translationToResourceHash.Add("Fractal Chaos Oscillator", My.Resources.fractalchaososcillator)

        _translationToResourceHash.Add("Historical Volatility", My.Resources.historicalvolatility)


        _translationFromResourceHash = New Generic.Dictionary(Of String, String)()
        _translationFromResourceHash.Add(My.Resources.threelinebreak, "Three Line Break")

        _translationFromResourceHash.Add(My.Resources.candle, "Candle")
        _translationFromResourceHash.Add(My.Resources.ohlc, "OHLC")

        _translationFromResourceHash.Add(My.Resources.simplemovingaverage, "Simple Moving Average")
        _translationFromResourceHash.Add(My.Resources.exponentialmovingaverage, "Exponential Moving Average")
        _translationFromResourceHash.Add(My.Resources.timeseriesmovingaverage, "Time Series Moving Average")
        _translationFromResourceHash.Add(My.Resources.triangularmovingaverage, "Triangular Moving Average")
        _translationFromResourceHash.Add(My.Resources.variablemovingaverage, "Variable Moving Average")
        _translationFromResourceHash.Add(My.Resources.vidyamovingaverage, "VIDYA Moving Average")
        _translationFromResourceHash.Add(My.Resources.welleswildersmoothing, "Welles Wilder Smoothing")

        _translationFromResourceHash.Add(My.Resources.williams, "Williams %R")
        _translationFromResourceHash.Add(My.Resources.williamsaccumulationdistribution, "Williams Accumulation Distribution")
        _translationFromResourceHash.Add(My.Resources.volumeoscillator, "Volume Oscillator")
        _translationFromResourceHash.Add(My.Resources.verticalhorizontalfilter, "Vertical Horizontal Filter")
        _translationFromResourceHash.Add(My.Resources.ultimateoscillator, "Ultimate Oscillator")
        _translationFromResourceHash.Add(My.Resources.truerange, "True Range")
        _translationFromResourceHash.Add(My.Resources.trix, "TRIX")

        _translationFromResourceHash.Add(My.Resources.rainbowoscillator, "Rainbow Oscillator")
        _translationFromResourceHash.Add(My.Resources.priceoscillator, "Price Oscillator")
        _translationFromResourceHash.Add(My.Resources.parabolicsar, "Parabolic SAR")
        _translationFromResourceHash.Add(My.Resources.momentumoscillator, "Momentum Oscillator")
        _translationFromResourceHash.Add(My.Resources.macd, "MACD")
        _translationFromResourceHash.Add(My.Resources.directionalmovementsystem, "Directional Movement System")
        _translationFromResourceHash.Add(My.Resources.detrendedpriceoscillator, "Detrended Price Oscillator")
        _translationFromResourceHash.Add(My.Resources.chandemomentumoscillator, "Chande Momentum Oscillator")
        _translationFromResourceHash.Add(My.Resources.chaikinvolatility, "Chaikin Volatility")
        _translationFromResourceHash.Add(My.Resources.aroon, "Aroon")
        _translationFromResourceHash.Add(My.Resources.aroonoscillator, "Aroon Oscillator")
        _translationFromResourceHash.Add(My.Resources.linearregressionrsquared, "Linear Regression R-Squared")
        _translationFromResourceHash.Add(My.Resources.linearregressionforecast, "Linear Regression Forecast")
        _translationFromResourceHash.Add(My.Resources.linearregressionslope, "Linear Regression Slope")
        _translationFromResourceHash.Add(My.Resources.linearregressionintercept, "Linear Regression Intercept")
        _translationFromResourceHash.Add(My.Resources.pricevolumetrend, "Price Volume Trend")
        _translationFromResourceHash.Add(My.Resources.performanceindex, "Performance Index")
        _translationFromResourceHash.Add(My.Resources.commoditychannelindex, "Commodity Channel Index")
        _translationFromResourceHash.Add(My.Resources.weightedclose, "Weighted Close")
        _translationFromResourceHash.Add(My.Resources.volumeroc, "Volume ROC")
        _translationFromResourceHash.Add(My.Resources.typicalprice, "Typical Price")
        _translationFromResourceHash.Add(My.Resources.standarddeviation, "Standard Deviation")
        _translationFromResourceHash.Add(My.Resources.priceroc, "Price ROC")
        _translationFromResourceHash.Add(My.Resources.medianprice, "Median Price")
        _translationFromResourceHash.Add(My.Resources.highminuslow, "High Minus Low")


        _translationFromResourceHash.Add(My.Resources.bollingerbands, "Bollinger Bands")
        _translationFromResourceHash.Add(My.Resources.fractalchaosbands, "Fractal Chaos Bands")
        _translationFromResourceHash.Add(My.Resources.highlowbands, "High/Low Bands")
        _translationFromResourceHash.Add(My.Resources.movingaverageenvelope, "Moving Average Envelope")
        _translationFromResourceHash.Add(My.Resources.swingindex, "Swing Index")
        _translationFromResourceHash.Add(My.Resources.accumulativeswingindex, "Accumulative Swing Index")

        _translationFromResourceHash.Add(My.Resources.comparativersi, "Comparative RSI")
        _translationFromResourceHash.Add(My.Resources.massindex, "Mass Index")
        _translationFromResourceHash.Add(My.Resources.moneyflowindex, "Money Flow Index")
        _translationFromResourceHash.Add(My.Resources.negativevolumeindex, "Negative Volume Index")
        _translationFromResourceHash.Add(My.Resources.onbalancevolume, "On Balance Volume")
        _translationFromResourceHash.Add(My.Resources.positivevolumeindex, "Positive Volume Index")
        _translationFromResourceHash.Add(My.Resources.relativestrengthindex, "Relative Strength Index")
        _translationFromResourceHash.Add(My.Resources.tradevolumeindex, "Trade Volume Index")
        _translationFromResourceHash.Add(My.Resources.stochasticoscillator, "Stochastic Oscillator")
        _translationFromResourceHash.Add(My.Resources.stochasticmomentumindex, "Stochastic Momentum Index")
        _translationFromResourceHash.Add(My.Resources.fractalchaososcillator, "Fractal Chaos Oscillator")
        _translationFromResourceHash.Add(My.Resources.primenumberoscillator, "Prime Number Oscillator")
        _translationFromResourceHash.Add(My.Resources.primenumberbands, "Prime Number Bands")
        _translationFromResourceHash.Add(My.Resources.historicalvolatility, "Historical Volatility")

    End Sub
    Public Sub AddUpperStudy(ByVal cmd As String)
        Me.chartApplicationPanel1.GetChartPanel().ClearPendingMouseActions()
        Me.chartApplicationPanel1.AddUpperStudy(cmd)

    End Sub
    Public Sub AddLowerStudy(ByVal cmd As String)
        Me.chartApplicationPanel1.GetChartPanel().ClearPendingMouseActions()
        Me.chartApplicationPanel1.AddLowerStudy(cmd)

    End Sub
    Public Function OverLayDataReaders() As ArrayList
        Dim r As New ArrayList()
        Dim l As ArrayList = chartApplicationPanel1.GetChartPanel().innerChart.priceWindow.overlays

        For Each o As Overlay In l
            r.Add(o.dataHandler.GetDataReader())

        Next

        Return r
    End Function
    Public Function DataReader() As valrinex.prochart.IDataProducer

        Return Me.chartApplicationPanel1.GetChartPanel().dataHandler.GetDataReader()


    End Function
    Public Sub Execute(ByVal cmd As String, Optional ByVal cinfo As CurrencyItem = Nothing)

        If (Not cinfo Is Nothing) Then

            _ccyInfo = cinfo
            _sigDigit = cinfo.NumberDecimalPlaces()

        End If

        cmd = cmd.Replace("~CCY~", _ccyInfo.Currency)
        cmd = cmd.Replace("~DURATION~", _duration.ToString())

        _verticalLines = Nothing 'Day markers are destroyed in all prolonged operations
        chartApplicationPanel1.DoCommand(cmd)

    End Sub
    Public Sub ZoomIn()
        chartApplicationPanel1.ZoomIn()
    End Sub

    Public Sub ZoomOut()
        chartApplicationPanel1.ZoomOut()


    End Sub
    Public Sub Print()
        chartApplicationPanel1.PrintChart()
    End Sub

    Private _duration As Integer = 1
    Private SCROLL_RECORDS As Integer = 3

    Public Sub SetChartDuration(ByVal StartDate As Date, ByVal EndDate As Date)

        chartApplicationPanel1.SetCustomDuration(StartDate, EndDate)
        chartApplicationPanel1.SetDuration(200)
        chartApplicationPanel1.GetChartPanel().dataHandler.PrependRequest()

    End Sub


#Region "Modify Order"

    Private Delegate Sub ModifyOrderCallBack(ByVal lo As AbstractOrder, ByVal ut As UpdateType)
    Public Event ModifyOrderEvent(ByVal lo As AbstractOrder, ByVal ut As UpdateType)


    Private Delegate Sub ModifyOrderPositionCallBack(ByVal price As Double, ByVal sd As Utilities.QuickFixEngineConstants.SideType, ByVal positionId As String, ByVal mt As Utilities.ModeType)
    Public Event OrderPositionEvent(ByVal symbol As String, ByVal price As Double, ByVal sd As Utilities.QuickFixEngineConstants.SideType, ByVal positionId As String, ByVal mt As Utilities.ModeType)
    Private _realtimeupdateDel As Utilities.OnDataUpdate
    Private _tob As Utilities.MarketDataItem

    Public Sub ModifyOrder(ByVal lo As AbstractOrder, ByVal ut As UpdateType)

        If (ut = UpdateType.ConfirmRedisplay) Then

            _realtimeupdateDel = New Utilities.OnDataUpdate(AddressOf RealTimeUpdater)
            Me._ccyInfo.DataStorage.RegisterForData(Me, _realtimeupdateDel, DataUpdateType.MarketData)

            Dim rate As Double, rstr As String
            If (lo.bo.OrderType = BaseOrderType.StopOrder) Then
                rate = lo.bo.StopPrice
                rstr = rate.ToString()
            Else
                rate = lo.bo.LimitPrice
                rstr = rate.ToString()
            End If
            rate = lo.GetPrimaryRate()
            Dim fmc As New frmConfirm(rate.ToString(), rstr, _ccyInfo, lo.bo)
            If fmc.ShowDialog = Windows.Forms.DialogResult.OK Then
                RaiseEvent ModifyOrderEvent(lo, ut)
            Else
                lo.CancelModify()
            End If
            _ccyInfo.DataStorage.UnregisterForData(Me, _realtimeupdateDel, DataUpdateType.MarketData)

        Else
            RaiseEvent ModifyOrderEvent(lo, ut)
        End If
    End Sub
    Public Sub RealTimeUpdater(ByVal type As Utilities.DataUpdateType, ByVal state As Object, ByVal val As Object)


        _tob = val

    End Sub
    Public Sub OrderPosition(price As Double, sd As QuickFixEngineConstants.SideType, positionId As String, mt As ModeType)
        RaiseEvent OrderPositionEvent(chartApplicationPanel1.GetISIN(), price, sd, positionId, mt)
    End Sub
#End Region

End Class
