Option Explicit On

Imports Foundation
Imports Utilities
Imports Utilities.utils
Imports Utilities.WhiteLabelSupport
Imports TradeBaseClasses
Imports Nevron.UI.WinForm.Docking
Imports Nevron.UI.WinForm.Controls
Imports valrinex.prochart.control

''' <summary>
''' Hosts every chart as a Nevron docking panel and owns the shared toolbar commands and
''' context-menu items. Every command and menu handler acts on whichever Displayer is held in
''' _activeChart, so most of them assume at least one chart has been added and made active. The Add*
''' setup methods must each have run before ToolBarEnabled, SetChartMenu or the menu-syncing code is
''' used.
''' </summary>
Public Class ChartHolder
    Inherits Utilities.BaseForm

    Private Const HEIGHT_OFFSET As Integer = 21

    ''' <summary>
    ''' Every Displayer added through AddChart, in insertion order. RemoveChart falls back to its
    ''' first element when the active chart is removed, and Charts hands out this same list object.
    ''' </summary>
    Private _chartHash As List(Of Displayer)

    Event AddChartToLayout(ByVal chartname As String)
    ''' <summary>
    ''' Raised only through ChartChanged.
    ''' </summary>
    Event ChartActivatedEvent()
    ''' <summary>
    ''' Raised by PanelClosed with the underlying symbol of the closed chart's drawn series. If the
    ''' closed panel matched no registered chart, the string is empty.
    ''' </summary>
    Event ChartClosedEvent(ByVal ccy As String)
    ''' <summary>
    ''' Raised by AddTimeInterval once for each interval the database accepted, with the amount and
    ''' its unit.
    ''' </summary>
    Event TimeIntervalAddedEvent(ByVal amount As Integer, ByVal incrementType As Utilities.TimeIncrement)

    ''' <summary>
    ''' Locked walks panels through this field, while the layout methods read DockingManager1
    ''' directly. Replacing the manager through the DockingManager property therefore affects only
    ''' the former.
    ''' </summary>
    Private WithEvents _dockMgr As NDockManager
    Private _activeChart As Displayer

    Private Const SEPERATOR As String = ";"

    ''' <summary>
    ''' Pairs the toolbar command and the context-menu item that AddItem creates for one entry.
    ''' interval and increment are filled only for time-interval entries, so AddTimeInterval can
    ''' later remove both items and delete the matching database row.
    ''' </summary>
    Private Class MenuItems
        Public toolbaritem As NCommand
        Public contextmenu As ToolStripMenuItem
        Public interval As Integer
        Public increment As Integer
    End Class

    Private _setChartTimeCommand As NCommand
    Private _indicatorCommands As NCommand
    Private _timeIncrements As NCommand
    Private _timeIncrementsContextMenu As ToolStripMenuItem
    ''' <summary>
    ''' The time-interval command currently checked on the toolbar. TimeIntervalMenuItemSelected and
    ''' ChangeTimePeriod uncheck it before checking a new one, so these paths leave at most one
    ''' toolbar interval checked.
    ''' </summary>
    Private _timeIncrementSelected As NCommand
    Private _pointerCommands As NCommand
    Private _pointersContextMenu As ToolStripMenuItem
    Private _priceStyleCommands As NCommand
    Private _priceStyleContextMenu As ToolStripMenuItem
    Private _lineseriesCommands As NCommand

    Private _cmdPrinting As NCommand
    ''' <summary>
    ''' The pointer command currently checked. AddCursorStyles starts it at the third pointer entry
    ''' (NOCURSOR), and cmdPointer_DropDownItemClicked replaces it on each toolbar pick.
    ''' </summary>
    Private _cmdCrossHairSelected As NCommand

    Private _zoominCommand As NCommand
    Private _zoomoutCommand As NCommand

    Private _saveTemplateCommand As NCommand
    Private _loadTemplateCommand As NCommand
    Private _deleteTemplateCommand As NCommand

    Event ChartSelectedEvent(ByVal disp As Displayer)

    ''' <summary>
    ''' Read by ChangeDockingProperties for each panel. Locked re-applies it to existing panels, and
    ''' AddChart applies it to every new one.
    ''' </summary>
    Private _locked As Boolean

    ''' <summary>
    ''' Most-recent-first list of indicator names. Its ItemChangedEvent drives the recently-used
    ''' submenus of both the toolbar and the context menu.
    ''' </summary>
    Private _freqused As New FrequentlyUsedInfo

    Public ReadOnly Property FrequentlyUsedList() As FrequentlyUsedInfo
        Get
            Return _freqused
        End Get
    End Property

    ''' <summary>
    ''' Side-by-side arrangement. The initial value is only stored; no layout runs until Alignment
    ''' is assigned.
    ''' </summary>
    Private Const DEFAULT_ALIGNMENT As Integer = 5
    Private _alignment As Integer = DEFAULT_ALIGNMENT
    Public Property Alignment() As Integer
        Get
            Return _alignment
        End Get
        Set(value As Integer)
            Try
                _alignment = value
                ' 4 is tabbed, 5 side by side, 6 stacked and 7 grid. Any other value is stored but
                ' rearranges nothing. A failing layout is logged, and the new value stays stored.
                Select Case value
                    Case 4 'tabbed
                        TabbedLayout()
                    Case 5 'Horz
                        HorizonatalLayout()
                    Case 6 'vert
                        VerticalLayout()
                    Case 7 'grid
                        GridLayout()
                End Select
            Catch ex As Exception
                logger.AddLine(143, "Exception in chartHolder/AlignCharts: " & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Builds the docking surface, subscribes to the recently-used list, fills the indicator lookup
    ''' table and creates the shared recent-item handlers. Menus and toolbar are built later by the
    ''' Add* methods.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Removing caption and borders and clearing TopLevel lets this form be placed inside
        ' another control as a plain child surface.
        Me.HideWindowFrame()
        Me.TopLevel = False
        _chartHash = New List(Of Displayer)
        ' DockingManager1 exists only after InitializeComponent has run. From here on it is also
        ' what the DockingManager property returns.
        _dockMgr = DockingManager1
        _activeChart = Nothing
        DockingManager1.CaptionStyle.GripperVisibility = GripperVisibility.Auto
        DockingManager1.DocumentStyle.DocumentViewEnabled = False
        ' Overrides the Horizontal orientation that the designer sets on the root zone.
        DockingManager1.RootContainer.RootZone.Orientation = Orientation.Vertical

        ' Subscribed before any AddLineStudies call, so the saved names loaded there reach the
        ' menus.
        AddHandler _freqused.ItemChangedEvent, AddressOf ProcessItemChangedEvent

        CreateResourceToTagHash()

        ' Stored once so that every recently-used entry shares the same two handlers. They must
        ' exist before AddLineStudies builds those entries.
        _recentch = New CommandEventHandler(AddressOf recent_DropDownItemClicked)
        _recenth = AddressOf recent_chart
    End Sub

    ''' <summary>
    ''' Maps each indicator's display text, as used for resource strings and menu captions, to its
    ''' study tag and pane type. The recent-item handlers depend on it, because recently-used
    ''' entries are looked up by their caption.
    ''' </summary>
    Private _indicatorResourceToTag As IDictionary(Of String, tainfo) = New Dictionary(Of String, tainfo)

    ''' <summary>
    ''' upper is the zero value, so a tainfo whose type AddItem never set counts as upper.
    ''' </summary>
    Private Enum tatype
        upper
        lower
    End Enum

    ''' <summary>
    ''' Created with only a tag. AddItem sets type later, when the indicator is placed in a category
    ''' menu.
    ''' </summary>
    Private Class tainfo
        Public tag As String
        Public type As tatype

        Public Sub New(ByVal t As String)
            tag = t
        End Sub
    End Class

    Private _indicatorContextMenu As ToolStripMenuItem

    Private Sub HideWindowFrame()
        Dim f As New NFrameAppearance
        f.CaptionHeight = 0
        f.BottomBorder = 0
        f.LeftBorder = 0
        f.RightBorder = 0
        Me.FrameAppearance = f
    End Sub

    ''' <summary>
    ''' Keys are display texts and must match the texts AddLineStudies uses for its entries.
    ''' Assigning an existing key, as truerange is assigned twice, replaces the entry with an equal
    ''' one.
    ''' </summary>
    Private Sub CreateResourceToTagHash()
        _indicatorResourceToTag(My.Resources.accumulativeswingindex) = New tainfo("AccumulationSwingIndex")
        _indicatorResourceToTag(My.Resources.adx) = New tainfo("ADX")
        _indicatorResourceToTag(My.Resources.adxr) = New tainfo("ADXR")
        _indicatorResourceToTag(My.Resources.aroon) = New tainfo("Aroon")
        _indicatorResourceToTag(My.Resources.directionalmovementsystem) = New tainfo("DMI")
        _indicatorResourceToTag(My.Resources.exponentialmovingaverage) = New tainfo("ExponentialMovingAverage")
        _indicatorResourceToTag(My.Resources.parabolicsar) = New tainfo("Parabolic")
        _indicatorResourceToTag(My.Resources.macd) = New tainfo("MACD")
        _indicatorResourceToTag(My.Resources.massindex) = New tainfo("MassIndex")
        _indicatorResourceToTag(My.Resources.priceactionindicator) = New tainfo("PriceActionIndicator")
        _indicatorResourceToTag(My.Resources.linearregressionrsquared) = New tainfo("RSquared")
        _indicatorResourceToTag(My.Resources.repulse) = New tainfo("Repulse")
        _indicatorResourceToTag(My.Resources.simplemovingaverage) = New tainfo("SimpleMovingAverage")
        _indicatorResourceToTag(My.Resources.standarddeviation) = New tainfo("StdDevChannel")
        _indicatorResourceToTag(My.Resources.standarderrorchannel) = New tainfo("StdErrorChannel")
        _indicatorResourceToTag(My.Resources.supertrend) = New tainfo("Supertrend")
        _indicatorResourceToTag(My.Resources.tdrei) = New tainfo("TDREI")
        _indicatorResourceToTag(My.Resources.tema) = New tainfo("TEMA")
        _indicatorResourceToTag(My.Resources.triangularmovingaverage) = New tainfo("TriangularMovingAverage")
        _indicatorResourceToTag(My.Resources.trendtriggerfactor) = New tainfo("TrendTriggerFactor")
        _indicatorResourceToTag(My.Resources.truestrengthindex) = New tainfo("TrueStrengthIndex")
        _indicatorResourceToTag(My.Resources.weightedmovingaverage) = New tainfo("WeightedMovingAverage")
        _indicatorResourceToTag(My.Resources.welleswildersmoothing) = New tainfo("WildersSmoothing")
        _indicatorResourceToTag(My.Resources.williamsaccumulationdistribution) = New tainfo("LWAccDis")
        _indicatorResourceToTag(My.Resources.truerange) = New tainfo("AverageTrueRange")
        _indicatorResourceToTag(My.Resources.bollingerbands) = New tainfo("BollingerBands")
        _indicatorResourceToTag(My.Resources.bollingerbandwidth) = New tainfo("BollingerBandWidth")
        _indicatorResourceToTag(My.Resources.commoditychannelindex) = New tainfo("CCI")
        _indicatorResourceToTag(My.Resources.chaikinvolatility) = New tainfo("ChaikinVolatility")
        _indicatorResourceToTag(My.Resources.change) = New tainfo("Change")
        _indicatorResourceToTag(My.Resources.historicalvolatility) = New tainfo("HistoricalVolatility")
        _indicatorResourceToTag(My.Resources.priceroc) = New tainfo("RateOfChange")
        _indicatorResourceToTag(My.Resources.relativevolatilityindex) = New tainfo("RelativeVolatilityIndex")
        _indicatorResourceToTag(My.Resources.wildersvolatility) = New tainfo("WildersVolatility")
        _indicatorResourceToTag(My.Resources.chandemomentumoscillator) = New tainfo("ChandeMomentum")
        _indicatorResourceToTag(My.Resources.intradaymomentumindex) = New tainfo("IntradayMomentumIndex")
        _indicatorResourceToTag(My.Resources.macdhistogram) = New tainfo("MACDHistogram")
        _indicatorResourceToTag(My.Resources.macdsimple) = New tainfo("MACDSimple")
        _indicatorResourceToTag(My.Resources.momentum) = New tainfo("Momentum")
        _indicatorResourceToTag(My.Resources.trix) = New tainfo("Trix")
        _indicatorResourceToTag(My.Resources.trixsignal) = New tainfo("TrixSignal")
        _indicatorResourceToTag(My.Resources.williams) = New tainfo("LarryWilliams")
        _indicatorResourceToTag(My.Resources.linearregressionforecast) = New tainfo("LinearRegression")
        _indicatorResourceToTag(My.Resources.linearregressionchannel) = New tainfo("LinearRegressionChannel")
        _indicatorResourceToTag(My.Resources.linearregressionreversal) = New tainfo("LinearRegressionReversal")
        _indicatorResourceToTag(My.Resources.linearregressionslope) = New tainfo("LinearRegressionSlope")
        _indicatorResourceToTag(My.Resources.linearregressiontrend) = New tainfo("LinearRegressionTrend")
        _indicatorResourceToTag(My.Resources.linearregressionvar) = New tainfo("LinearRegressionVar")
        _indicatorResourceToTag(My.Resources.lineartrendchannel50) = New tainfo("LinearTrendChannel50")
        _indicatorResourceToTag(My.Resources.lineartrendchannel100) = New tainfo("LinearTrendChannel100")
        _indicatorResourceToTag(My.Resources.aroonoscillator) = New tainfo("AroonOscillator")
        _indicatorResourceToTag(My.Resources.truerange) = New tainfo("AverageTrueRange")
        _indicatorResourceToTag(My.Resources.awesomeoscillator) = New tainfo("AwesomeOscillator")
        _indicatorResourceToTag(My.Resources.demarker) = New tainfo("Demarker")
        _indicatorResourceToTag(My.Resources.detrendedpriceoscillator) = New tainfo("DetrendedPriceOscillator")
        _indicatorResourceToTag(My.Resources.movingaverageenvelope) = New tainfo("MovingAverageEnvelopes")
        _indicatorResourceToTag(My.Resources.priceoscillator) = New tainfo("PriceOscillator")
        _indicatorResourceToTag(My.Resources.rmi) = New tainfo("RMI")
        _indicatorResourceToTag(My.Resources.relativestrengthindex) = New tainfo("RSI")
        _indicatorResourceToTag(My.Resources.rsiclassic) = New tainfo("RSIClassic")
        _indicatorResourceToTag(My.Resources.stochasticoscillator) = New tainfo("Stochastic")
        _indicatorResourceToTag(My.Resources.stochasticmomentumindex) = New tainfo("StochasticMomentumIndex")
        _indicatorResourceToTag(My.Resources.faststochastic) = New tainfo("FastStochastic")
        _indicatorResourceToTag(My.Resources.slowstochastic) = New tainfo("SlowStochastic")
        _indicatorResourceToTag(My.Resources.stochasticrsi) = New tainfo("StochasticRSI")
        _indicatorResourceToTag(My.Resources.ultimateoscillator) = New tainfo("UltimateOscillator")

        _indicatorResourceToTag(My.Resources.chandekrollstop) = New tainfo("ChandeWeltadexStop")
        _indicatorResourceToTag(My.Resources.elderray) = New tainfo("ElderRay")
        _indicatorResourceToTag(My.Resources.dema) = New tainfo("DEMA")
        _indicatorResourceToTag(My.Resources.fibonaccigannpercent) = New tainfo("FiboGannPercent")
        _indicatorResourceToTag(My.Resources.fibonaccigannretractment) = New tainfo("FiboGannRetracement")
        _indicatorResourceToTag(My.Resources.fishertransform) = New tainfo("FisherTransform")
        _indicatorResourceToTag(My.Resources.heikinashidifference) = New tainfo("HeikinAshiDifference")
        _indicatorResourceToTag(My.Resources.ichimoku) = New tainfo("IchiMoku")
        _indicatorResourceToTag(My.Resources.keltnerchannels) = New tainfo("KeltnerChannels")
        _indicatorResourceToTag(My.Resources.mesa) = New tainfo("MESA")
        _indicatorResourceToTag(My.Resources.pivotpoints) = New tainfo("PivotPoints")
        _indicatorResourceToTag(My.Resources.zigzagdollar) = New tainfo("ZigZagDollar")
        _indicatorResourceToTag(My.Resources.zigzagpercent) = New tainfo("ZigZagPercent")
    End Sub

    Public Property DockingManager() As NDockManager
        Set(ByVal value As NDockManager)
            _dockMgr = value
        End Set
        Get
            Return _dockMgr
        End Get
    End Property

    ''' <summary>
    ''' The getter reads the zoom-in command, so it needs ZoomCommands to have run first. The setter
    ''' does nothing until AddCursorStyles has assigned _pointerCommands.
    ''' </summary>
    Public Property ToolBarEnabled() As Boolean
        Get
            Return _zoominCommand.Enabled
        End Get
        Set(ByVal val As Boolean)
            EnableToolBar(val)
        End Set
    End Property

    Private _menuItems() As ToolStripItem
    Public WriteOnly Property ChartContextMenuStrip() As ContextMenuStrip
        Set(ByVal value As ContextMenuStrip)
            ' Only the first strip assigned is captured, and later assignments are ignored. The
            ' copied item references are handed to each chart by ChartSelected whenever its panel
            ' is activated.
            If _menuItems Is Nothing Then
                ReDim _menuItems(value.Items.Count - 1)
                value.Items.CopyTo(_menuItems, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Affects panels that are already docked. Panels created later get the same setting from
    ''' AddChart.
    ''' </summary>
    Public WriteOnly Property Locked() As Boolean
        Set(ByVal value As Boolean)
            _locked = value

            Dim p As NDockingPanel
            For Each p In DockingManager.Panels
                ChangeDockingProperties(p)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Editable is raised only while the Allow flags are written and is lowered at the end, so
    ''' every panel is left non-editable whatever the lock state. With _locked True, all five Allow
    ''' flags become False.
    ''' </summary>
    Private Sub ChangeDockingProperties(ByVal p As NDockingPanel)
        p.Permissions.Editable = True
        p.Permissions.AllowAutoHide = Not _locked
        p.Permissions.AllowHide = Not _locked
        p.Permissions.AllowMaximize = Not _locked
        p.Permissions.AllowFloat = Not _locked
        p.Permissions.AllowDock = Not _locked
        p.Permissions.Editable = False
    End Sub

    ''' <summary>
    ''' Only _pointerCommands is tested, so the other commands are assumed to be set once it is.
    ''' That holds when AddCursorStyles, AddPriceStyles, AddDrawTools, ZoomCommands, AddLineStudies,
    ''' AddTimeFunctions, TemplateCommands and AddPrinting have all run.
    ''' </summary>
    Private Sub EnableToolBar(ByVal val As Boolean)
        If Not _pointerCommands Is Nothing Then
            _pointerCommands.Enabled = val
            _priceStyleCommands.Enabled = val
            _lineseriesCommands.Enabled = val
            _zoominCommand.Enabled = val
            _zoomoutCommand.Enabled = val
            _indicatorCommands.Enabled = val
            _setChartTimeCommand.Enabled = val
            _timeIncrements.Enabled = val
            _saveTemplateCommand.Enabled = val
            _loadTemplateCommand.Enabled = val
            _cmdPrinting.Enabled = val
            _deleteTemplateCommand.Enabled = val
        End If
    End Sub

    ''' <summary>
    ''' A chart that AddChart has not yet placed in a panel is left unchanged.
    ''' </summary>
    Public Sub SetChartName(ByVal ctrl As Displayer, ByVal name As String)
        If Not ctrl.DockContainer Is Nothing Then
            CType(ctrl.DockContainer, NDockingPanel).Text = name
        End If
    End Sub

    ''' <summary>
    ''' Runs on every panel activation. It finds the chart hosted in that panel, gives it the shared
    ''' context-menu items, then syncs the price style, interval and cursor check marks to it. It
    ''' expects the activated panel to host a chart registered by AddChart.
    ''' </summary>
    Public Sub ChartSelected(ByVal sender As Object, ByVal args As PanelEventArgs) Handles DockingManager1.PanelActivated
        Dim ctrl As Control = args.Panel
        ActiveChart = GetDisplayFromPanel(ctrl)
        _activeChart.SetContextMenu(_menuItems)
        SetChartMenu()
    End Sub

    ''' <summary>
    ''' Matches on the panel object itself, which AddChart stored as DockContainer. A match also
    ''' raises ChartSelectedEvent, so any caller of this lookup notifies listeners. With no match it
    ''' returns Nothing.
    ''' </summary>
    Private Function GetDisplayFromPanel(ByVal ctrl As Control) As Displayer
        Dim d As Displayer
        For Each d In _chartHash
            If d.DockContainer Is ctrl Then
                RaiseEvent ChartSelectedEvent(d)
                Return d
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' ChangeCursor and SetPriceStyle also write their value back into the active chart, so this
    ''' resync re-applies the chart's own cursor and chart type.
    ''' </summary>
    Public Sub SetChartMenu()
        SetPriceStyle(_activeChart.ChartType)
        ChangeTimePeriod(_activeChart.TimeInterval, _activeChart.TimeType)
        ChangeCursor(_activeChart.CursorStyle)
    End Sub

    ''' <summary>
    ''' The setter is skipped when the chart is already active, so its Selected flag is not cleared
    ''' and set again.
    ''' </summary>
    Public Sub ChartClicked(ByVal disp As Displayer)
        If (_activeChart IsNot disp) Then
            ActiveChart = disp
        End If
    End Sub

    ''' <summary>
    ''' Always works on the active chart: it enables the control, renames it, clears it and draws
    ''' the given series. Any failure, including having no active chart, is logged and skips the
    ''' remaining steps.
    ''' </summary>
    Public Sub Draw(ByVal title As String, ByRef ser As SeriesType)
        Try
            ActiveChart.ChartingControl.Enabled = True
            ActiveChart.Name = title
            ActiveChart.Clear()
            ActiveChart.DrawSeries(ser)

        Catch ex As Exception
            logger.AddLine(143, "Exception in chartHolder/Draw: " & ex.Message & vbCrLf & ex.StackTrace)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Wraps the chart's control in a new panel that it fills and records that panel as the chart's
    ''' DockContainer. RemoveChart, SetChartName and GetDisplayFromPanel all rely on that link. The
    ''' chart is then registered, docked and made active.
    ''' </summary>
    Public Sub AddChart(ByVal disp As Displayer)
        Try
            Me.Visible = True
            Dim p As NDockingPanel = New NDockingPanel

            disp.GetControl().Dock = DockStyle.Fill
            disp.DockContainer = p

            p.Location = New Point(1, 24)
            p.Name = "NDockingPanel1"
            p.Size = New Size(818, 175)
            p.Text = disp.Name

            p.Controls.Add(disp.GetControl())

            ' PanelClosed finds this chart again through the panel's first child control, which is
            ' the control added just above.
            AddHandler p.Closed, AddressOf PanelClosed

            _chartHash.Add(disp)

            'there's an interesting thing here. If you add panel by panel to the bottom, resulting GUI is different then adding
            'all panels to the bottom. This way you get something that looks like a grid layout.

            p.PerformDock(DockingManager1.RootContainer.RootZone, DockStyle.Left)

            ' The chart is selected here directly. Menu check marks are resynced only through
            ' ChartSelected or SetChartMenu.
            ActiveChart = disp

            ' Applied after docking so the new panel follows the current Locked value.
            ChangeDockingProperties(p)

        Catch ex As Exception
            logger.AddLine(143, "Exception in ChartHolder/AddChart: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Public Sub RemoveCharts()
        Try
            ' Iterates over a snapshot, because RemoveChart removes each chart from _chartHash,
            ' and changing a List inside a For Each over it throws.
            For Each disp As Displayer In _chartHash.ToArray()
                RemoveChart(disp, False)
            Next
        Catch ex As Exception
            logger.AddLine(143, "Exception in ChartHolder/RemoveChart: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' When clickedOnClose is False, the chart control is hidden before its panel is closed. The
    ''' panel is closed in both cases.
    ''' </summary>
    Public Sub RemoveChart(ByVal display As Displayer, ByVal clickedOnClose As Boolean)
        Try
            ' The chart leaves the list before its panel closes. PanelClosed, if the close raises
            ' it, therefore finds no match for this chart and does not call Close on it a second
            ' time.
            _chartHash.Remove(display)
            display.UnregisterAll()
            If Not clickedOnClose Then display.GetControl().Hide()
            CType(display.DockContainer, NDockingPanel).Close()
            ' When the active chart goes, the first remaining chart takes over. With none left,
            ' InitializeToolBar sees no active chart and disables every command.
            If display Is _activeChart Then
                If _chartHash.Count = 0 Then
                    ActiveChart = Nothing
                    InitializeToolBar()
                Else
                    ActiveChart = _chartHash(0)
                End If
            End If
        Catch ex As Exception
            logger.AddLine(143, "Exception in ChartHolder/RemoveChart: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


    Public Property ActiveChart() As Displayer
        Get
            Return _activeChart
        End Get
        Set(ByVal val As Displayer)
            If Not _activeChart Is Nothing Then _activeChart.Selected = False
            _activeChart = val
            If Not _activeChart Is Nothing Then _activeChart.Selected = True
        End Set
    End Property

    Public Sub ChartChanged()
        RaiseEvent ChartActivatedEvent()
    End Sub

    ''' <summary>
    ''' Any value not listed, including ChartType.Bar, falls through to the ohlc text.
    ''' </summary>
    Public Shared Function GetPriceStyleText(ByVal pricestyle As Integer) As String
        Select Case pricestyle
            Case ChartType.Candle
                Return My.Resources.candle
            Case ChartType.Dot
                Return My.Resources.dot
            Case ChartType.HeikenAshi
                Return My.Resources.heikenashi
            Case ChartType.Histogram
                Return My.Resources.histogram
            Case ChartType.Invisible
                Return My.Resources.invisible
            Case ChartType.Kagi
                Return My.Resources.kagi
            Case ChartType.Line
                Return My.Resources.line
            Case ChartType.LineBreak
                Return My.Resources.linebreak
            Case ChartType.PointFigure
                Return My.Resources.pointfigure
            Case ChartType.Renko
                Return My.Resources.renko
            Case ChartType.Step
                Return My.Resources.stepchart
            Case Else
                Return My.Resources.ohlc
        End Select
    End Function

    ''' <summary>
    ''' Enables the commands only when a chart is active, is not loading and has at least one drawn
    ''' series. For example, an active chart with DrawnSeries.Count = 0 leaves everything disabled.
    ''' </summary>
    Public Sub InitializeToolBar()
        If (Not _activeChart Is Nothing) AndAlso (Not _activeChart.DrawnSeries Is Nothing) Then
            ToolBarEnabled = Not _activeChart.Loading AndAlso _activeChart.DrawnSeries.Count > 0
        Else
            ToolBarEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the internal list itself, so additions or removals made by callers change which
    ''' charts this holder tracks.
    ''' </summary>
    Public ReadOnly Property Charts() As List(Of Displayer)
        Get
            Return _chartHash
        End Get
    End Property

    Private Sub ChartHolder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If System.IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName).ToLower <> "devenv.exe" Then
        End If
    End Sub

    Private Sub PanelClosed(ByVal sender As Object, ByVal arg As PanelEventArgs)
        Dim panel As NDockingPanel = CType(sender, NDockingPanel)

        ' Acts only once the panel has become invisible.
        If Not panel.Visible Then
            Dim s As String = String.Empty
            ' The first child is the chart control that AddChart placed there. The chart is found
            ' by control identity, closed with True, and its drawn series' underlying symbol is
            ' reported.
            Dim ctrl As Control = panel.Controls(0)

            Dim d As Displayer
            For Each d In _chartHash
                If d.GetControl() Is ctrl Then
                    d.Close(True)
                    s = d.DrawnSeries.Underlying
                    d = Nothing
                    Exit For
                End If
            Next
            RaiseEvent ChartClosedEvent(s)
        End If
    End Sub

    ''' <summary>
    ''' Arranges the visible docked panels into rows of at most columnsPerRow panels, filled left to
    ''' right and top to bottom.
    ''' </summary>
    Public Sub GridLayout()
        'number of columns should not exceed square root of number of opened charts
        Dim columnsPerRow As Integer
        Dim rows, additionalColumns As Integer
        Try
            Dim chartsPlaced As Integer = 0
            Dim contList As New List(Of NDockingPanel)
            CreateNotFloatingControlArray(contList)
            If contList.Count = 0 Then Return
            'get number of columns on grid
            columnsPerRow = Math.Ceiling(Math.Sqrt(contList.Count))
            ' Columns grow with the square root, which keeps rows and columns close in number. For
            ' 5 panels, Ceiling(Sqrt 5) = 3 columns and Ceiling(5 / 3) = 2 rows, so the first row
            ' gets 3 panels and the second gets 2.
            rows = Math.Ceiling(contList.Count / columnsPerRow)
            'get number of additional columns
            additionalColumns = contList.Count Mod columnsPerRow
            'Add to root container
            DockingManager1.RootContainer.RootZone.RemoveChildren()
            DockingManager1.RootContainer.RootZone.Orientation = Orientation.Vertical

            ' The emptied root zone is rebuilt as a vertical stack of horizontal row zones, with
            ' each panel wrapped in its own host. Placement stops once chartsPlaced reaches the
            ' panel count.
            For rowCount As Integer = 0 To rows - 1
                Dim z As New NDockZone(Orientation.Horizontal)
                DockingManager1.RootContainer.RootZone.AddChild(z)
                For columnCount As Integer = 0 To columnsPerRow - 1
                    ' Panels are taken by position from the docked-panel list, while the count
                    ' comes from contList. Both are therefore expected to hold the same panels in
                    ' the same order.
                    If chartsPlaced < contList.Count Then
                        Dim pan As NDockingPanel = DockingManager1.GetPanels(DockState.Docked)(chartsPlaced)
                        Dim host As NDockingPanelHost = New NDockingPanelHost()
                        z.AddChild(host)
                        host.AddChild(pan)
                        chartsPlaced += 1
                    End If
                Next
            Next

        Catch ex As Exception
            logger.AddLine(143, "Exception in chartHolder/GridLayout: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub


    ''' <summary>
    ''' The toolbar command and the context item both route here. There is no guard, so an active
    ''' chart must exist; InitializeToolBar keeps the command disabled when there is none.
    ''' </summary>
    Private Sub ZoomIn(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _activeChart.ZoomIn()
    End Sub

    Private Sub ZoomOut(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _activeChart.ZoomOut()
    End Sub

    ''' <summary>
    ''' Tags hold each CursorStyle's numeric value as text, because AddCursorStyles passes the enum
    ''' into a String parameter, and CInt turns them back into numbers. Matching entries are checked
    ''' and all others unchecked, keeping toolbar and context menu in step. The chart receives the
    ''' style last.
    ''' </summary>
    Public Sub ChangeCursor(ByVal c As CursorStyle)
        'update tool strip button
        Dim cmd As NCommand
        For Each cmd In _pointerCommands.Commands
            If CInt(cmd.Properties.Tag) = c Then
                cmd.Checked = True
            Else
                cmd.Checked = False
            End If
        Next
        'update tool strip menu
        Dim mi As ToolStripMenuItem
        For Each mi In _pointersContextMenu.DropDownItems
            If CInt(mi.Tag) = c Then
                mi.Checked = True
            Else
                mi.Checked = False
            End If
        Next
        _activeChart.CursorStyle = c
    End Sub

    ''' <summary>
    ''' A panel is kept only when its DockedState.State is not Floating and its DockState is not
    ''' Hidden. The list follows DockingManager1.Panels order, which sets the order in which every
    ''' layout places the panels.
    ''' </summary>
    Private Sub CreateNotFloatingControlArray(ByRef notFloatingControlArray As List(Of NDockingPanel))
        For Each p As NDockingPanel In DockingManager1.Panels
            If p.DockedState.State <> DockState.Floating AndAlso p.DockState <> DockState.Hidden Then
                notFloatingControlArray.Add(p)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unlocks or locks every panel in the list. It returns whether the last panel had AllowDock
    ''' off before the call, and False for an empty list. The stacked and side-by-side layouts use
    ''' that result to decide whether to lock the panels again afterwards.
    ''' </summary>
    Private Function AllowPanelsToDock(ByVal panels As List(Of NDockingPanel), ByVal allow As Boolean) As Boolean
        Dim ret As Boolean

        For Each p As NDockingPanel In panels
            ret = Not p.Permissions.AllowDock
            If allow Then
                Utilities.Utils.UnlockPanel(p)
            Else
                Utilities.Utils.LockPanel(p)
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Docking each panel to the top of the root zone in turn stacks them vertically. Panels are
    ''' unlocked for the re-dock and locked again when AllowPanelsToDock reports they had been
    ''' locked.
    ''' </summary>
    Public Sub VerticalLayout()
        Dim wasLocked As Boolean

        Dim controlArray As New List(Of NDockingPanel)
        CreateNotFloatingControlArray(controlArray)
        wasLocked = AllowPanelsToDock(controlArray, True)

        If controlArray.Count > 0 Then
            For Each pan As NDockingPanel In controlArray
                pan.PerformDock(DockingManager1.RootContainer.RootZone, DockStyle.Top)
            Next
        End If

        If wasLocked Then AllowPanelsToDock(controlArray, False)
    End Sub

    ''' <summary>
    ''' Same steps as VerticalLayout, but each panel is docked to the right of the root zone, which
    ''' places them side by side.
    ''' </summary>
    Public Sub HorizonatalLayout()
        Dim wasLocked As Boolean

        Dim controlArray As New List(Of NDockingPanel)
        CreateNotFloatingControlArray(controlArray)
        wasLocked = AllowPanelsToDock(controlArray, True)

        If controlArray.Count > 0 Then
            Dim panelSize As Integer = Me.Width \ controlArray.Count
            For i As Integer = 0 To controlArray.Count - 1
                If controlArray(i) Is Nothing OrElse DockingManager1.RootContainer.RootZone Is Nothing Then
                    Dim f As Integer = 1
                End If

                controlArray(i).PerformDock(DockingManager1.RootContainer.RootZone, System.Windows.Forms.DockStyle.Right)
            Next
        End If

        If wasLocked Then AllowPanelsToDock(controlArray, False)

    End Sub

    ''' <summary>
    ''' Moving every panel into the zone of the first one groups them all as tabs there. Unlike the
    ''' other layouts, this one does not touch lock permissions.
    ''' </summary>
    Public Sub TabbedLayout()
        Dim controlArray As New List(Of NDockingPanel)
        CreateNotFloatingControlArray(controlArray)

        If (controlArray.Count > 0) Then
            Dim zone As INDockZone = controlArray(0).ParentZone

            For Each pan As NDockingPanel In controlArray
                zone.AddChild(pan)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change to _freqused. An addition puts the name at the top of both
    ''' recently-used menus and a removal deletes it from both. Either way, each menu is then
    ''' enabled only while it holds entries.
    ''' </summary>
    Private Sub ProcessItemChangedEvent(ByVal item As String, ByVal added As Boolean)
        If added Then
            AddRecentlyUsedMenuItem(item)
        Else
            RemoveRecentlyUsedMenuItem(item)
        End If
        UpdateRecentlyUsedMenuEnabledState()
    End Sub

    ''' <summary>
    ''' The indicator's tag is looked up by its display text, so a name that is not a key in
    ''' _indicatorResourceToTag throws KeyNotFoundException. AddLineStudies catches and logs that
    ''' per name. New entries go to the top and use the shared recent handlers.
    ''' </summary>
    Private Sub AddRecentlyUsedMenuItem(ByVal item As String)
        Dim c As NCommand = GetRecentlyUsedContextMenu()
        Dim mi As ToolStripMenuItem = _indicatorContextMenu.DropDownItems.Item(My.Resources.recentlyused)
        AddItem(c, mi, item, _indicatorResourceToTag(item).tag, _recentch, _recenth, True)
    End Sub

    Private Sub RemoveRecentlyUsedMenuItem(ByVal item As String)
        Dim c As NCommand = GetRecentlyUsedContextMenu()
        Dim mi As ToolStripMenuItem = _indicatorContextMenu.DropDownItems(My.Resources.recentlyused)

        ' Toolbar and context lists are walked in parallel by one index. That only works while
        ' both hold the same number of entries, so a mismatch throws before anything is removed.
        If c.Commands.Count <> mi.DropDownItems.Count Then
            Throw New ApplicationException("Recently used items in context menu and tool strip menu differ.")
        End If

        ' Walking backwards lets entries be removed without shifting the indices still to be
        ' visited.
        For i As Integer = c.Commands.Count - 1 To 0 Step -1
            Dim ci As NCommand = c.Commands(i)
            If ci.Properties.Text = item Then
                c.Commands.Remove(ci)
            End If

            Dim ti As ToolStripItem = mi.DropDownItems(i)
            If ti.Text = item Then
                mi.DropDownItems.Remove(ti)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each menu is enabled only while it has entries. For example, when the last recent name is
    ''' removed, both menus are greyed out.
    ''' </summary>
    Private Sub UpdateRecentlyUsedMenuEnabledState()
        Dim c As NCommand = GetRecentlyUsedContextMenu()
        c.Enabled = c.Commands.Count > 0

        Dim mi As ToolStripMenuItem = _indicatorContextMenu.DropDownItems.Item(My.Resources.recentlyused)
        mi.Enabled = mi.DropDownItems.Count > 0
    End Sub

    ''' <summary>
    ''' Finds the recently-used submenu by its caption. If nothing matches, index stays 0, which is
    ''' where AddLineStudies puts that submenu anyway.
    ''' </summary>
    Private Function GetRecentlyUsedContextMenu() As NCommand
        Dim index As Integer
        For i As Integer = 0 To _indicatorCommands.Commands.Count - 1
            If _indicatorCommands.Commands.Item(i).Properties.Text = My.Resources.recentlyused Then
                index = i
                Exit For
            End If
        Next

        Return _indicatorCommands.Commands(index)
    End Function


    ''' <summary>
    ''' Rebuilds the indicator toolbar drop-down and fills the given context item, starting with the
    ''' recently-used submenu and followed by one submenu per category. Entries wired to _ehut/_ehuc
    ''' call AddUpperStudy and those wired to _ehlt/_ehlc call AddLowerStudy. AddItem records that
    ''' choice for the recent handlers to read later.
    ''' </summary>
    Public Sub AddLineStudies(ByVal cmd As NCommand, _
        ByVal ctxIndicator As ToolStripItem, _
        ByVal ru As ArrayList)
        _indicatorCommands = cmd
        _indicatorCommands.Commands.Clear()

        _indicatorContextMenu = ctxIndicator
        _indicatorContextMenu.Image = My.Resources.chart_line16

        Dim i As Integer = AddSubItem(_indicatorCommands, _indicatorContextMenu, My.Resources.recentlyused)
        ' Each saved name goes through _freqused and lands at the top. For example, ru = A, B, C
        ' ends up listed as C, B, A. A failing name is logged and skipped without stopping the
        ' rest.
        For Each s As String In ru
            Try
                AddRecentlyUsed(s)
            Catch ex As Exception
                logger.AddLine(143, "Exception in chartHolder/AddLineStudies: " & s & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        Next
        ' Needed when ru is empty: no change event ran, so nothing else has set the submenu's
        ' enabled state yet.
        UpdateRecentlyUsedMenuEnabledState()

        ' AddSubItem returns the new submenu's index among the toolbar commands. The matching
        ' context submenu is fetched again by its caption, which AddSubItem also used as its Name.
        i = AddSubItem(_indicatorCommands, _indicatorContextMenu, My.Resources.trend)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.accumulativeswingindex, "AccumulationSwingIndex", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.adx, "ADX", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.adxr, "ADXR", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.aroon, "Aroon", _ehlt, _ehlc, False)
        'AD LINE NOT MODIFIED IN SERIES DLL
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.directionalmovementsystem, "DMI", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.exponentialmovingaverage, "ExponentialMovingAverage", _ehut, _ehuc, False)
        'GAP NOT MODIFIED IN SERIES DLL
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.parabolicsar, "Parabolic", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.macd, "MACD", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.massindex, "MassIndex", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
           My.Resources.priceactionindicator, "PriceActionIndicator", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.linearregressionrsquared, "RSquared", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.repulse, "Repulse", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.simplemovingaverage, "SimpleMovingAverage", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.standarddeviation, "StdDevChannel", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.standarderrorchannel, "StdErrorChannel", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.supertrend, "Supertrend", _ehut, _ehuc, False)
        'SWI 
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.tdrei, "TDREI", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.tema, "TEMA", _ehut, _ehuc, False)
        'THIRD NOT MODIFIED IN SERIES DLL
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.triangularmovingaverage, "TriangularMovingAverage", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.trendtriggerfactor, "TrendTriggerFactor", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.truestrengthindex, "TrueStrengthIndex", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.weightedmovingaverage, "WeightedMovingAverage", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
            My.Resources.welleswildersmoothing, "WildersSmoothing", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.trend), _
          My.Resources.williamsaccumulationdistribution, "LWAccDis", _ehlt, _ehlc, False)

        i = AddSubItem(_indicatorCommands, _indicatorContextMenu, My.Resources.volatility)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.volatility), _
            My.Resources.truerange, "AverageTrueRange", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.volatility), _
            My.Resources.bollingerbands, "BollingerBands", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.volatility), _
            My.Resources.bollingerbandwidth, "BollingerBandWidth", _ehlt, _ehlc, False)
        'CANDLES NOT MODIFIED IN SERIES DLL, OK
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.volatility), _
            My.Resources.commoditychannelindex, "CCI", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.volatility), _
            My.Resources.chaikinvolatility, "ChaikinVolatility", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.volatility), _
            My.Resources.change, "Change", _ehlt, _ehlc, False)
        'FRACTALS NOT MODIFIED IN SERIES DLL
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.volatility), _
           My.Resources.historicalvolatility, "HistoricalVolatility", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.volatility), _
            My.Resources.priceroc, "RateOfChange", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.volatility), _
            My.Resources.relativevolatilityindex, "RelativeVolatilityIndex", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.volatility), _
            My.Resources.wildersvolatility, "WildersVolatility", _ehut, _ehuc, False)

        i = AddSubItem(_indicatorCommands, _indicatorContextMenu, My.Resources.momentum)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.momentum), _
            My.Resources.chandemomentumoscillator, "ChandeMomentum", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.momentum), _
            My.Resources.intradaymomentumindex, "IntradayMomentumIndex", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.momentum), _
            My.Resources.macdhistogram, "MACDHistogram", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.momentum), _
            My.Resources.macdsimple, "MACDSimple", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.momentum), _
            My.Resources.momentum, "Momentum", _ehlt, _ehlc, False)
        'OBV NOT MODIFIED IN SERIES DLL
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.momentum), _
          My.Resources.trix, "Trix", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.momentum), _
            My.Resources.trixsignal, "TrixSignal", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.momentum), _
            My.Resources.williams, "LarryWilliams", _ehlt, _ehlc, False)

        i = AddSubItem(_indicatorCommands, _indicatorContextMenu, My.Resources.linear)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.linear), _
            My.Resources.linearregressionforecast, "LinearRegression", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.linear), _
            My.Resources.linearregressionchannel, "LinearRegressionChannel", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.linear), _
            My.Resources.linearregressionreversal, "LinearRegressionReversal", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.linear), _
            My.Resources.linearregressionslope, "LinearRegressionSlope", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.linear), _
            My.Resources.linearregressiontrend, "LinearRegressionTrend", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.linear), _
            My.Resources.linearregressionvar, "LinearRegressionVar", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.linear), _
            My.Resources.lineartrendchannel50, "LinearTrendChannel50", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.linear), _
            My.Resources.lineartrendchannel100, "LinearTrendChannel100", _ehut, _ehuc, False)

        i = AddSubItem(_indicatorCommands, _indicatorContextMenu, My.Resources.oscillators)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.aroonoscillator, "AroonOscillator", _ehlt, _ehlc, False)
        ' AverageTrueRange is listed under volatility as well. Both entries share one
        ' _indicatorResourceToTag key and therefore one pane type.
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.truerange, "AverageTrueRange", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.awesomeoscillator, "AwesomeOscillator", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
          My.Resources.demarker, "Demarker", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.detrendedpriceoscillator, "DetrendedPriceOscillator", _ehlt, _ehlc, False)

        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.movingaverageenvelope, "MovingAverageEnvelopes", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.priceoscillator, "PriceOscillator", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
           My.Resources.rmi, "RMI", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.relativestrengthindex, "RSI", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.rsiclassic, "RSIClassic", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.stochasticoscillator, "Stochastic", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.stochasticmomentumindex, "StochasticMomentumIndex", _ehlt, _ehlc, False)
        'SWING NOT MODIFIES IN SERIES DLL
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.faststochastic, "FastStochastic", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.slowstochastic, "SlowStochastic", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
            My.Resources.stochasticrsi, "StochasticRSI", _ehlt, _ehlc, False)
        'TIME SERIES FORECAST
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.oscillators), _
           My.Resources.ultimateoscillator, "UltimateOscillator", _ehlt, _ehlc, False)
        'WILLIAMS NOT MODIFIED IN SERIES
        i = AddSubItem(_indicatorCommands, _indicatorContextMenu, My.Resources.custom)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.chandekrollstop, "ChandeWeltadexStop", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.elderray, "ElderRay", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.dema, "DEMA", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.fibonaccigannpercent, "FiboGannPercent", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.fibonaccigannretractment, "FiboGannRetracement", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.fishertransform, "FisherTransform", _ehlt, _ehlc, False)
        'ha volume line not modified
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.heikinashidifference, "HeikinAshiDifference", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.ichimoku, "IchiMoku", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.keltnerchannels, "KeltnerChannels", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.mesa, "MESA", _ehlt, _ehlc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.pivotpoints, "PivotPoints", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.zigzagdollar, "ZigZagDollar", _ehut, _ehuc, False)
        AddItem(_indicatorCommands.Commands(i), _indicatorContextMenu.DropDownItems(My.Resources.custom), _
            My.Resources.zigzagpercent, "ZigZagPercent", _ehut, _ehuc, False)
    End Sub

    ''' <summary>
    ''' Moves the name to the top of the frequently used list, or inserts it there, and the menus
    ''' follow through ItemChangedEvent. A name missing from _indicatorResourceToTag still enters
    ''' the list, but its menu insertion throws back to the caller.
    ''' </summary>
    Public Sub AddRecentlyUsed(ByVal name As String)
        _freqused.AddItem(name)
    End Sub

    ''' <summary>
    ''' Wires the chart-time command and context item to the change-view form, then rebuilds the
    ''' interval list from the database rows.
    ''' </summary>
    Public Sub AddTimeFunctions(ByVal sct As NCommand, _
       ByVal cmd As NCommand, _
       ByVal ctxTimeIncrements As ToolStripItem, _
       ByVal ctxChartCommand As ToolStripItem)

        Dim ehT As CommandEventHandler = AddressOf timeIncrement_DropDownItemClicked
        Dim ehC As EventHandler = AddressOf timeIncrement_DropDownItemClicked_chart

        _setChartTimeCommand = sct
        _timeIncrementsContextMenu = ctxTimeIncrements
        AddHandler _setChartTimeCommand.Click, AddressOf setChartTimeCommand_Click
        AddHandler ctxChartCommand.Click, AddressOf ctxChart_Click_chart
        ctxChartCommand.Image = My.Resources.date_time16

        _timeIncrements = cmd
        _timeIncrements.Commands.Clear()
        _timeIncrementsContextMenu.Image = My.Resources.clock216

        ' Only rows marked default become menu entries. Each is captioned by GetIncrementAsText
        ' and carries an empty tag, so clicks are recognised by caption text alone.
        Dim chartIntervals As IList(Of DbData.DB_ChartIntervals) = o_dbaccess.GetChartIntervals()

        Dim timeType As TimeIncrement
        Dim interval As Integer
        Dim m As MenuItems
        Dim text As String

        For Each ci_database As DbData.DB_ChartIntervals In chartIntervals
            timeType = CType(ci_database.timetype, TimeIncrement)
            interval = ci_database.interval
            text = GetIncrementAsText(interval, timeType)

            If ci_database.isdefault = True Then
                m = AddItem(_timeIncrements, _timeIncrementsContextMenu, text, String.Empty, ehT, ehC, False)
                ' The returned pair is filled in but not kept. Only the entries added by
                ' AddTimeInterval are tracked for later removal.
                m.interval = ci_database.interval
                m.increment = timeType
            End If
        Next
    End Sub


    Public Sub AddCursorStyles(ByVal pointers As NCommand, ByVal ctxPointers As ToolStripItem)
        _pointerCommands = pointers
        _pointerCommands.Commands.Clear()

        Dim ehT As CommandEventHandler = AddressOf cmdPointer_DropDownItemClicked
        Dim ehC As EventHandler = AddressOf cmdPointer_DropDownItemClicked_chart

        _pointersContextMenu = ctxPointers
        _pointersContextMenu.Image = My.Resources.pointer16

        ' AddItem takes a String tag, so each CursorStyle is stored as its numeric text.
        AddItem(_pointerCommands, _pointersContextMenu, My.Resources.crosshair, CursorStyle.CrossHair, ehT, ehC)
        AddItem(_pointerCommands, _pointersContextMenu, My.Resources.horizontal, CursorStyle.Horizontal, ehT, ehC)
        AddItem(_pointerCommands, _pointersContextMenu, My.Resources.arrow, CursorStyle.None, ehT, ehC)
        ' Index 2 is the third entry added, NOCURSOR. It starts checked both on the toolbar and,
        ' found by its Name, in the context menu, before the last two entries are appended.
        _cmdCrossHairSelected = _pointerCommands.Commands(2)
        _cmdCrossHairSelected.Checked = True
        CType(_pointersContextMenu.DropDownItems(My.Resources.arrow), ToolStripMenuItem).Checked = True
        AddItem(_pointerCommands, _pointersContextMenu, My.Resources.sliderule, CursorStyle.SlideRule, ehT, ehC)
        AddItem(_pointerCommands, _pointersContextMenu, My.Resources.vertical, CursorStyle.Vertical, ehT, ehC)
    End Sub

    ''' <summary>
    ''' Each entry's tag is handed unchanged to the active chart's Execute when clicked. The
    ''' submenus group related variants of one tool.
    ''' </summary>
    Public Sub AddDrawTools(ByVal lineseries As NCommand, ByVal ctxLinseries As ToolStripItem)
        _lineseriesCommands = lineseries
        _lineseriesCommands.Commands.Clear()

        Dim pMenu As ToolStripMenuItem = ctxLinseries
        pMenu.Image = My.Resources.drawing_utensils16

        Dim ehT As CommandEventHandler = AddressOf tsddLineSeries_DropDownItemClicked
        Dim ehC As EventHandler = AddressOf tsddLineSeries_DropDownItemClicked_chart

        AddItem(lineseries, pMenu, My.Resources.channel, "CHA", ehT, ehC)
        AddItem(lineseries, pMenu, My.Resources.cycle, "CYA", ehT, ehC)

        'fibonacci
        Dim i As Integer = AddSubItem(lineseries, pMenu, My.Resources.fibonacci)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.fibonacci), My.Resources.fibonacciarcs, "FIB;2", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.fibonacci), My.Resources.fibonacciexpansion, "FIB;4", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.fibonacci), My.Resources.fibonaccifan, "FIB;1", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.fibonacci), My.Resources.fibonacciretracements, "FIB;0", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.fibonacci), My.Resources.fibonaccitimezones, "FIB;3", ehT, ehC)
        'end fibonacci

        AddItem(lineseries, pMenu, My.Resources.fixedverticalline, "FLA", ehT, ehC)

        'gann
        i = AddSubItem(lineseries, pMenu, My.Resources.gann)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.gann), My.Resources.gannlineup, "GNA;1", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.gann), My.Resources.gannlinedown, "GNA;0", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.gann), My.Resources.gannfan, "GFA;1", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.gann), My.Resources.gannfandown, "GFA;0", ehT, ehC)
        'end gann

        AddItem(lineseries, pMenu, My.Resources.pitchfork, "PFK", ehT, ehC)

        AddItem(lineseries, pMenu, My.Resources.trendline, "TRA", ehT, ehC)
        AddItem(lineseries, pMenu, My.Resources.resistance, "TRS", ehT, ehC)

        'shapes
        i = AddSubItem(lineseries, pMenu, My.Resources.shapes)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.shapes), My.Resources.downarrow, "UPA;1", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.shapes), My.Resources.ellipse, "OVA", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.shapes), My.Resources.rectangle, "RCA", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.shapes), My.Resources.textmarker, "TXA", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.shapes), My.Resources.triangle, "TAA", ehT, ehC)
        AddItem(lineseries.Commands(i), pMenu.DropDownItems(My.Resources.shapes), My.Resources.uparrow, "UPA;0", ehT, ehC)
        'end shapes

        AddItem(lineseries, pMenu, My.Resources.raffregression, "RFA", ehT, ehC)
        AddItem(lineseries, pMenu, My.Resources.speedlines, "SPA", ehT, ehC)
        AddItem(lineseries, pMenu, My.Resources.verticalline, "VLA;0", ehT, ehC)
    End Sub

    ''' <summary>
    ''' Adds an empty submenu in both places. The context item's Name equals its caption so callers
    ''' can fetch it with DropDownItems(text). The return value is the new command's index in
    ''' ti.Commands.
    ''' </summary>
    Private Function AddSubItem(ByVal ti As NCommand, ByVal mi As ToolStripMenuItem, _
            ByVal txt As String) As Integer
        Dim mit As New ToolStripMenuItem(txt)
        mit.Name = txt
        Dim nc As New NCommand
        nc.Properties.Text = mit.Name
        mi.DropDownItems.Add(mit)
        Return ti.Commands.Add(nc)
    End Function

    ''' <summary>
    ''' Creates a toolbar command and a context-menu item with the same caption and tag, each wired
    ''' to its own handler. They go at the end, or at index 0 when addtotop is set. The context
    ''' item's Name is its caption, which allows lookups by text.
    ''' </summary>
    Private Function AddItem( _
            ByVal ti As NCommand, _
            ByVal mi As ToolStripItem, _
            ByVal txt As String, _
            ByVal tag As String, _
            ByVal ehT As CommandEventHandler, _
            ByVal ehC As EventHandler, _
            Optional ByVal addtotop As Boolean = False) As MenuItems

        Dim c As New NCommand
        AddHandler c.Click, ehT

        'this needs to be done when adding toolbutton because they come later then recently used
        'and recently used gets selected if it is selected for the first time
        If _indicatorResourceToTag.ContainsKey(txt) Then
            ' Handler identity decides the pane type: the lower handlers mark the indicator lower
            ' and the upper ones mark it upper. Recently-used entries pass other handlers and
            ' leave the recorded type unchanged.
            If ehT Is _ehlt OrElse ehT Is _ehlc Then
                _indicatorResourceToTag(txt).type = tatype.lower
            ElseIf ehT Is _ehuc OrElse ehT Is _ehut Then
                _indicatorResourceToTag(txt).type = tatype.upper
            End If
        End If

        c.Properties.Text = txt
        c.Properties.Tag = tag
        If addtotop Then
            ti.Commands.Insert(0, c)
        Else
            ti.Commands.Add(c)
        End If

        'property changed are not catched with events for context menu. So, context menu items will not change.
        Dim m As New ToolStripMenuItem(txt)
        AddHandler m.Click, ehC
        m.Tag = tag
        m.Name = txt
        If addtotop Then
            CType(mi, ToolStripMenuItem).DropDownItems.Insert(0, m)
        Else
            CType(mi, ToolStripMenuItem).DropDownItems.Add(m)
        End If

        ' interval and increment stay 0 here, and time-interval callers fill them in.
        Dim me1 As New MenuItems
        me1.toolbaritem = c
        me1.contextmenu = m

        Return me1
    End Function

    ''' <summary>
    ''' Printing is a single command and a single context item rather than a menu. Both print the
    ''' active chart.
    ''' </summary>
    Public Sub AddPrinting(ByVal cmdPrinting As NCommand, ByVal ctxPrinting As ToolStripItem)
        _cmdPrinting = cmdPrinting
        _cmdPrinting.Properties.ImageInfo.Image = My.Resources.printer24
        Dim ehT As CommandEventHandler = AddressOf Printing_DropDownItemClicked
        Dim ehC As EventHandler = AddressOf Printing_DropDownItemClicked_chart

        AddHandler _cmdPrinting.Click, ehT
        ctxPrinting.Image = My.Resources.printer16
        AddHandler ctxPrinting.Click, ehC
    End Sub

    Private Sub Printing_DropDownItemClicked(ByVal sender As Object, ByVal e As CommandEventArgs)
        _activeChart.Print()
    End Sub

    Private Sub Printing_DropDownItemClicked_chart(ByVal sender As Object, ByVal e As EventArgs)
        _activeChart.Print()
    End Sub


    Public Sub ZoomCommands( _
    ByVal czoomin As NCommand, _
    ByVal czoomout As NCommand, _
    ByVal ctxZoomIn As ToolStripItem, ByVal ctxZoomOut As ToolStripItem)
        _zoominCommand = czoomin
        _zoomoutCommand = czoomout

        AddHandler _zoominCommand.Click, AddressOf ZoomIn
        AddHandler _zoomoutCommand.Click, AddressOf ZoomOut

        ctxZoomIn.Image = My.Resources.zoom_in16
        AddHandler ctxZoomIn.Click, AddressOf ZoomIn
        ' ShortcutKeyDisplayString only changes the text shown beside the item; it binds no key.
        CType(ctxZoomIn, ToolStripMenuItem).ShortcutKeyDisplayString = "+"

        ctxZoomOut.Image = My.Resources.zoom_out16
        AddHandler ctxZoomOut.Click, AddressOf ZoomOut
        CType(ctxZoomOut, ToolStripMenuItem).ShortcutKeyDisplayString = "-"
    End Sub

    ''' <summary>
    ''' Kept only so EnableToolBar can switch them on and off. No click handlers are attached here.
    ''' </summary>
    Public Sub TemplateCommands(ByVal save As NCommand, ByVal load As NCommand, ByVal delete As NCommand)
        _saveTemplateCommand = save
        _loadTemplateCommand = load
        _deleteTemplateCommand = delete
    End Sub

    ''' <summary>
    ''' The toolbar command and the context item open the same change-view form for the active
    ''' chart.
    ''' </summary>
    Private Sub setChartTimeCommand_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        _activeChart.ShowChangeViewForm(False)
    End Sub

    Private Sub ctxChart_Click_chart(ByVal sender As Object, ByVal e As EventArgs)
        _activeChart.ShowChangeViewForm(False)
    End Sub

    ''' <summary>
    ''' Toolbar clicks read the tag from the command and context clicks read it from the menu item.
    ''' Both hand it to Execute.
    ''' </summary>
    Private Sub tsddLineSeries_DropDownItemClicked(ByVal sender As Object, ByVal e As CommandEventArgs)
        _activeChart.Execute(e.Command.Properties.Tag.ToString, Nothing)
    End Sub

    Private Sub tsddLineSeries_DropDownItemClicked_chart(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As ToolStripMenuItem = sender
        _activeChart.Execute(i.Tag.ToString(), Nothing)
    End Sub


    ''' <summary>
    ''' Adds one entry per ChartType value, in enum order. OHLC gets an upper-case caption and the
    ''' rest their enum names. Every tag is the numeric value as text, which SetPriceStyle reads
    ''' back with CInt.
    ''' </summary>
    Public Sub AddPriceStyles(ByVal cmd As NCommand, ByVal ctxPriceStyles As ToolStripItem)
        _priceStyleCommands = cmd
        _priceStyleCommands.Commands.Clear()

        Dim ehT As CommandEventHandler = AddressOf tsbPriceStyle_DropDownItemClicked
        Dim ehC As EventHandler = AddressOf tsbPriceStyle_DropDownItemClicked_chart

        _priceStyleContextMenu = ctxPriceStyles
        _priceStyleContextMenu.Image = My.Resources.chart_area16

        Dim ct As ChartType
        For Each ct In [Enum].GetValues(GetType(ChartType))
            If ct = ChartType.Bar Then
                AddItem(_priceStyleCommands, _priceStyleContextMenu, "OHLC", CInt(ct), ehT, ehC)
            Else
                AddItem(_priceStyleCommands, _priceStyleContextMenu, ct.ToString(), CInt(ct), ehT, ehC)
            End If
        Next
    End Sub

    Private _recentch As CommandEventHandler
    ''' <summary>
    ''' Recent entries choose the upper or lower pane by looking up their caption in
    ''' _indicatorResourceToTag, using the type recorded while the category menus were built. They
    ''' update the indicator toolbar caption but do not call AddRecentlyUsed, so the recent order
    ''' stays as it is.
    ''' </summary>
    Private Sub recent_DropDownItemClicked(ByVal sender As Object, ByVal e As CommandEventArgs)
        _indicatorCommands.Properties.Text = e.Command.Properties.Text
        If _indicatorResourceToTag.Item(e.Command.Properties.Text).type = tatype.lower Then
            _activeChart.AddLowerStudy(e.Command.Properties.Tag.ToString)
        Else
            _activeChart.AddUpperStudy(e.Command.Properties.Tag.ToString)
        End If
    End Sub

    Private _recenth As EventHandler
    ''' <summary>
    ''' Context-menu counterpart of recent_DropDownItemClicked; it reads the caption and tag from
    ''' the clicked item.
    ''' </summary>
    Private Sub recent_chart(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As System.Windows.Forms.ToolStripMenuItem = sender
        _indicatorCommands.Properties.Text = i.Text
        If _indicatorResourceToTag.Item(i.Text).type = tatype.lower Then
            _activeChart.AddLowerStudy(i.Tag.ToString)
        Else
            _activeChart.AddUpperStudy(i.Tag.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Kept as fields so that AddItem can compare handler identity with Is to decide an indicator's
    ''' pane type. A fresh delegate with the same target would be a different object and would not
    ''' match.
    ''' </summary>
    Private _ehut As New CommandEventHandler(AddressOf sddIndicatorsUpper_DropDownItemClicked)
    Private _ehlt As New CommandEventHandler(AddressOf sddIndicatorsLower_DropDownItemClicked)

    Private _ehuc As EventHandler = AddressOf sddIndicatorsUpper_DropDownItemClicked_chart
    Private _ehlc As EventHandler = AddressOf sddIndicatorsLower_DropDownItemClicked_chart

    ''' <summary>
    ''' Adds the study, shows its name as the indicator toolbar caption and moves it to the top of
    ''' the recently used list. That move also updates both recent menus through ItemChangedEvent.
    ''' </summary>
    Private Sub sddIndicatorsUpper_DropDownItemClicked(ByVal sender As Object, ByVal e As CommandEventArgs)
        _activeChart.AddUpperStudy(e.Command.Properties.Tag.ToString)
        _indicatorCommands.Properties.Text = e.Command.Properties.Text
        AddRecentlyUsed(e.Command.Properties.Text)
    End Sub

    Private Sub sddIndicatorsUpper_DropDownItemClicked_chart(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As System.Windows.Forms.ToolStripMenuItem = sender
        _activeChart.AddUpperStudy(i.Tag.ToString)
        _indicatorCommands.Properties.Text = i.Text
        AddRecentlyUsed(i.Text)
    End Sub

    Private Sub sddIndicatorsLower_DropDownItemClicked(ByVal sender As Object, ByVal e As CommandEventArgs)
        _activeChart.AddLowerStudy(e.Command.Properties.Tag.ToString)
        _indicatorCommands.Properties.Text = e.Command.Properties.Text
        AddRecentlyUsed(e.Command.Properties.Text)
    End Sub

    Private Sub sddIndicatorsLower_DropDownItemClicked_chart(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As System.Windows.Forms.ToolStripMenuItem = sender
        _activeChart.AddLowerStudy(i.Tag.ToString)
        _indicatorCommands.Properties.Text = i.Text
        AddRecentlyUsed(i.Text)
    End Sub

    Private Sub timeIncrement_DropDownItemClicked(ByVal sender As Object, ByVal e As CommandEventArgs)
        TimeIntervalMenuItemSelected(e.Command)
    End Sub

    ''' <summary>
    ''' The customize entry opens the interval dialog and leaves the chart unchanged. Any other
    ''' entry becomes the single checked toolbar interval, its caption goes on the button, and the
    ''' chart is given that caption text.
    ''' </summary>
    Private Sub TimeIntervalMenuItemSelected(ByVal cmd As NCommand)
        If cmd.Properties.Text = My.Resources.customizetimeintervals Then
            AddTimeInterval()
        Else
            If Not _timeIncrementSelected Is Nothing Then
                _timeIncrementSelected.Checked = False
            End If
            _timeIncrementSelected = cmd
            cmd.Checked = True
            _timeIncrements.Properties.Text = cmd.Properties.Text
            _activeChart.SetChartTime(cmd.Properties.Text)
        End If
    End Sub

    ''' <summary>
    ''' Holds the pairs added by AddTimeInterval during this session. A later confirmed dialog
    ''' removes them from both menus and from the database before adding the new set.
    ''' </summary>
    Private _customizedIntervals As New ArrayList
    Private Sub AddTimeInterval()
        Dim f As New FrmAddTimeInterval

        Dim dr As DialogResult = f.ShowDialog()
        ' Cancelling the dialog changes nothing: old custom entries stay and no database call is
        ' made.
        If dr = DialogResult.OK Then
            For Each m As MenuItems In _customizedIntervals
                _timeIncrements.Commands.Remove(m.toolbaritem)
                _timeIncrementsContextMenu.DropDownItems.Remove(m.contextmenu)

                o_dbaccess.DeleteChartInterval(m.interval, m.increment)
            Next
            _customizedIntervals.Clear()

            For Each disi As DataSink In f.CustomizedIntervals
                Dim newid As Integer = o_dbaccess.AddChartInterval(disi.DataInterval, disi.TimeType, False)

                ' Only intervals the database accepted with a positive id get menu entries and
                ' raise TimeIntervalAddedEvent. For example, if the dialog returns three intervals
                ' and one insert yields 0, two entries are added.
                If newid > 0 Then
                    Dim ehT As New CommandEventHandler(AddressOf timeIncrement_DropDownItemClicked)
                    Dim ehC As EventHandler = AddressOf timeIncrement_DropDownItemClicked_chart

                    RaiseEvent TimeIntervalAddedEvent(disi.DataInterval, disi.TimeType)

                    'remember to send event about adding time inteval & adding indicator/drawtool so you add them in dll but not in ui for multiscreen support
                    Dim text As String = GetIncrementAsText(disi.DataInterval, disi.TimeType)
                    Dim menu As MenuItems = AddItem(_timeIncrements, _timeIncrementsContextMenu, text, String.Empty, ehT, ehC, False)
                    menu.interval = disi.DataInterval
                    menu.increment = disi.TimeType
                    Me._customizedIntervals.Add(menu)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The context-menu path only sends the caption to the chart. Check marks are set by
    ''' ChangeTimePeriod when SetChartMenu runs.
    ''' </summary>
    Private Sub timeIncrement_DropDownItemClicked_chart(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As System.Windows.Forms.ToolStripMenuItem = sender
        _activeChart.SetChartTime(i.Text)
    End Sub

    ''' <summary>
    ''' Rebuilds the caption the menus use and checks the first toolbar command with that caption.
    ''' If none matches, the previous toolbar selection stays checked. The context menu is handled
    ''' radio-style, so all non-matching items there are unchecked.
    ''' </summary>
    Private Sub ChangeTimePeriod(ByVal interval As Integer, ByVal increment As Utilities.TimeIncrement)
        Dim text As String = GetIncrementAsText(interval, increment)
        Dim c As NCommand
        For Each c In _timeIncrements.Commands
            If c.Properties.Text = text Then
                If Not _timeIncrementSelected Is Nothing Then
                    _timeIncrementSelected.Checked = False
                End If
                c.Checked = True
                _timeIncrementSelected = c
                Exit For
            End If
        Next

        Dim m As ToolStripMenuItem
        For Each m In _timeIncrementsContextMenu.DropDownItems
            If m.Text = text Then
                m.Checked = True
            Else
                m.Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Toolbar path: the newly picked command becomes the tracked selection, and its caption goes
    ''' on the pointer button.
    ''' </summary>
    Private Sub cmdPointer_DropDownItemClicked(ByVal sender As Object, ByVal e As CommandEventArgs)
        _cmdCrossHairSelected.Checked = False
        _cmdCrossHairSelected = e.Command
        e.Command.Checked = True
        _pointerCommands.Properties.Text = e.Command.Properties.Text
        ChangeCursor(CType(e.Command.Properties.Tag, CursorStyle))
    End Sub

    ''' <summary>
    ''' The context path unchecks the tracked toolbar command without replacing it. ChangeCursor
    ''' then derives every check mark again from the tags.
    ''' </summary>
    Private Sub cmdPointer_DropDownItemClicked_chart(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As ToolStripMenuItem = sender
        _cmdCrossHairSelected.Checked = False
        ChangeCursor(CType(i.Tag, CursorStyle))
    End Sub


    ''' <summary>
    ''' The toolbar path also copies the chosen caption onto the price style button, while the
    ''' context path only applies the style.
    ''' </summary>
    Private Sub tsbPriceStyle_DropDownItemClicked(ByVal sender As Object, ByVal e As CommandEventArgs)
        SetPriceStyle(CInt(e.Command.Properties.Tag))
        _priceStyleCommands.Properties.Text = e.Command.Properties.Text
    End Sub

    Private Sub tsbPriceStyle_DropDownItemClicked_chart(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As ToolStripMenuItem = sender
        SetPriceStyle(CInt(i.Tag))
    End Sub

    ''' <summary>
    ''' Check marks follow the tag in both lists, then the number is mapped to ChartType. A value
    ''' matching no case leaves ct at ChartType's zero value, which is still applied to the active
    ''' chart.
    ''' </summary>
    Private Sub SetPriceStyle(ByVal ChType As Integer)
        Dim c As NCommand
        Dim mi As ToolStripMenuItem

        For Each c In _priceStyleCommands.Commands
            If CInt(c.Properties.Tag) = ChType Then
                c.Checked = True
            Else
                c.Checked = False
            End If
        Next

        For Each mi In _priceStyleContextMenu.DropDownItems
            If CInt(mi.Tag) = ChType Then
                mi.Checked = True
            Else
                mi.Checked = False
            End If
        Next

        Dim ct As ChartType
        Select Case ChType
            Case ChartType.Bar
                ct = ChartType.Bar
            Case ChartType.Candle
                ct = ChartType.Candle
            Case ChartType.Dot
                ct = ChartType.Dot
            Case ChartType.HeikenAshi
                ct = ChartType.HeikenAshi
            Case ChartType.Histogram
                ct = ChartType.Histogram
            Case ChartType.Invisible
                ct = ChartType.Invisible
            Case ChartType.Kagi
                ct = ChartType.Kagi
            Case ChartType.Line
                ct = ChartType.Line
            Case ChartType.LineBreak
                ct = ChartType.LineBreak
            Case ChartType.PointFigure
                ct = ChartType.PointFigure
            Case ChartType.Renko
                ct = ChartType.Renko
            Case ChartType.Step
                ct = ChartType.Step
        End Select
        _activeChart.ChartType = ct
    End Sub

    ''' <summary>
    ''' Most-recent-first list capped at six names. Every insertion and removal raises
    ''' ItemChangedEvent so ChartHolder can mirror it in its menus.
    ''' </summary>
    Public Class FrequentlyUsedInfo
        Private _fuList As List(Of String)
        Private _itemCount As Integer

        Event ItemChangedEvent(ByVal item As String, ByVal added As Boolean)

        Public Sub New()
            _fuList = New List(Of String)()
            _itemCount = 0
        End Sub

        ''' <summary>
        ''' An existing name is removed and reinserted at the front, raising a removed event and
        ''' then an added one. A new name arriving when more than five are held drops the last one
        ''' first. For example, with 6 names a seventh removes index 5 and is inserted at 0, keeping
        ''' six.
        ''' </summary>
        Public Sub AddItem(ByVal item As String)
            If (_fuList.Contains(item)) Then
                Me.Remove(item)
                Me.Add(item)
            ElseIf (_fuList.Count > 5) Then
                Me.RemoveAt(_fuList.Count - 1)
                Me.Add(item)
            Else
                Me.Add(item)
            End If
        End Sub

        Private Sub RemoveAt(ByVal index As Integer)
            Dim item As String = _fuList(index)
            _fuList.RemoveAt(index)
            RaiseEvent ItemChangedEvent(item, False)
        End Sub

        Private Sub Remove(ByVal item As String)
            _fuList.Remove(item)
            RaiseEvent ItemChangedEvent(item, False)
        End Sub

        Private Sub Add(ByVal item As String)
            _fuList.Insert(0, item)
            RaiseEvent ItemChangedEvent(item, True)
        End Sub

        ''' <summary>
        ''' Returns the live list, while GetFreqUsedArray returns a copy.
        ''' </summary>
        Public Function GetFreqUsedList() As List(Of String)
            Return _fuList
        End Function
        Public Function GetFreqUsedArray() As String()
            Return _fuList.ToArray()
        End Function
    End Class
End Class
