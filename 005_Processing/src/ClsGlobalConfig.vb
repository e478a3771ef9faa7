Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Foundation
Imports Foundation.AutoProtectOrders
Imports Nevron.UI.WinForm.Docking
Imports OurControls
Imports ProChart
Imports ProChartControl
Imports QuickFixConversion
Imports TradeBaseClasses
Imports Utilities
Imports Utilities.WhiteLabelSupport
Imports Views

Public Class ClsGlobalConfig

    ''' <summary>
    ''' Folder names under the data directory. TemplateDirectory is DataDirectory plus
    ''' ChartTemplates, and the chart and object folders sit below it. TempDir is appended straight
    ''' onto a folder name with no separator, so the temporary chart folder is "Chartstemp" beside
    ''' "Charts", not inside it. GetChartTemplateDirectory, GetChartObjectsTemplateDirectory and
    ''' RemoveTempFiles all build the names this same way.
    ''' </summary>
    Private Const TEMPLATEDIR As String = "ChartTemplates"
    Private Const CHARTTEMPLATEDIR As String = "Charts"
    Private Const OBJECTTEMPLATEDIR As String = "Objects"
    Private Const TempDir As String = "temp"

    ''' <summary>
    ''' Starts at top of book. ProcessUserProperties switches it to Deep whenever the configured
    ''' maximum depth shown is above zero, and back to Topofbook otherwise.
    ''' </summary>
    Shared _marketDepth As MarketLevel = MarketLevel.Topofbook

    Public Shared Property CurrentLayoutId As Integer = 1

    ''' <summary>
    ''' Filled lazily by TradeDisplayManager and GridManager. ClearAllObjects resets both.
    ''' </summary>
    Shared _clsTradeDisplayManager As ClsTradeDisplayManager
    Shared _clsDisplayGridManager As ClsDisplayGridManager
    
    Shared _autoProtectionConfigManager As AutoProtectOrders.AutoProtectionConfigManager

    Shared _mode As UserModeType

    Private Shared _connection As Connection
    Private Shared _clsTradeManager As ClsTradeManager
    Shared _alertManager As AlertMgr
    Shared _instrumentContainerPresenter As InstrumentDisplayContainerPresenter

    Private Shared _instrumentModelManager As InstrumentModelManager

    Private Shared _stockItemMgr As StockItemMgr

    Shared _quickFixEngine As Utilities.QuickFixEngine

    Shared _delegateForm As Form

    Shared _usingMargin As Boolean

    Shared _marginUrl As String

    Public Shared TargetCompId As String

    Shared _notifyInfo As NotifyInfo
    Shared _clientManager As ClientManager

    Shared _enableAlerts As Boolean

    Private Shared _applicationDataPath As String

    Private Shared _chartContainer As ChartHolder

    Public Shared _unitTesting As Boolean

    Private Shared _calendarenabled As Boolean
    Private Shared _newsenabled As Boolean

    Public Shared Loaded As Boolean

    ''' <summary>
    ''' News and calendar source lists, filled by ProcessUserProperties. Each is keyed by the first
    ''' field of a configured source entry. GetNewsCalendarUrL looks them up by the stored company
    ''' id, so an entry is found only when its first field equals that id.
    ''' </summary>
    Shared _newsinfo As New Dictionary(Of String, List(Of Utilities.NewsCalendarinfo))
    Shared _calendarinfo As New Dictionary(Of String, List(Of Utilities.NewsCalendarinfo))

    Public Shared UnSubscribedCurrencies As New ArrayList

    Public Shared ReadOnly Property NotificationModel As Models.NotificationModel
        Get
            ' Created on the first read and then reused. Most manager and model properties in this
            ' class follow the same pattern, so nothing has to be built before first use, and a
            ' field reset to Nothing is rebuilt on the next read.
            If _notificationModel Is Nothing Then
                _notificationModel = New Models.NotificationModel
            End If
            Return _notificationModel
        End Get
    End Property

    Public Shared Property MainAssembly() As Assembly
        Get
            Return _assembly
        End Get
        Set(ByVal value As Assembly)
            _assembly = value
        End Set
    End Property

    Public Shared ReadOnly Property CalendarFlag() As Boolean
        Get
            ' Stays False until ProcessUserProperties runs. That method sets it only when a
            ' calendar source is configured and margin is in use.
            Return _calendarenabled
        End Get
    End Property


    Public Shared Property PreviouslyDrawnObjects() As UInteger
        Get
            Return _previouslyDrawnObjects
        End Get
        Set(ByVal value As UInteger)
            _previouslyDrawnObjects = value
        End Set
    End Property

    Shared _assembly As Assembly

    Shared _previouslyDrawnObjects As UInteger

    Shared _viewfactory As IViewFactory

    Shared _notificationModel As Models.NotificationModel

    Shared _instrumentViewedModel As Models.InstrumentViewedModel

    Shared _attributesModel As Models.AttributesModel

    ''' <summary>
    '''     Current trade amount for the base currency
    ''' </summary>
    ''' <remarks>
    '''     Per base currency
    ''' </remarks>
    Public Shared Property DefaultTradeAmount(ByVal basecurrency As String) As ULong
        Get
            ' Val reads the leading number of the stored text and gives 0 for empty or non-numeric
            ' text. The resulting Double is then converted to ULong, so a stored "2500.5" becomes
            ' 2500 under round-half-to-even. A negative stored value cannot be converted and
            ' raises an overflow.
            Dim result As ULong = Val(WhiteLabelString(GetDefaultPanelAmountItem(basecurrency)))
            Return result
        End Get
        Set(ByVal value As ULong)
            ' The value is written back as text under the item chosen by
            ' GetDefaultPanelAmountItem. Only the bare codes "XAU" and "XAG" get their own items.
            WhiteLabelString(GetDefaultPanelAmountItem(basecurrency)) = value
        End Set
    End Property

    Public Shared Property QuickTradeAmount(basecurrency As String, num As Integer) As ULong
        Get
            ' num picks one of three quick-trade slots within the currency's group. The stored
            ' text is read and converted exactly as in DefaultTradeAmount.
            Dim result As ULong = Val(WhiteLabelString(GetQuickTradeAmount(basecurrency, num)))
            Return result
        End Get
        Set(value As ULong)
            WhiteLabelString(GetQuickTradeAmount(basecurrency, num)) = value
        End Set
    End Property

    Private Shared Function GetQuickTradeAmount(ccy As String, num As Integer) As DataBaseItem
        Dim result As DataBaseItem
        ' Unlike GetDefaultPanelAmountItem, this tests containment, so "XAUUSD" and "USDXAU" both
        ' use the gold slots. A string containing both metal codes takes gold, because XAU is
        ' tested first. Any num other than 1 or 2, such as 0 or 4, selects slot 3.
        If ccy.Contains("XAU") Then
            If num = 1 Then
                result = DataBaseItem.DEFAULT_TRADE_AMOUNT1_AU
            ElseIf num = 2 Then
                result = DataBaseItem.DEFAULT_TRADE_AMOUNT2_AU
            Else
                result = DataBaseItem.DEFAULT_TRADE_AMOUNT3_AU
            End If
        ElseIf ccy.Contains("XAG") Then
            If num = 1 Then
                result = DataBaseItem.DEFAULT_TRADE_AMOUNT1_AG
            ElseIf num = 2 Then
                result = DataBaseItem.DEFAULT_TRADE_AMOUNT2_AG
            Else
                result = DataBaseItem.DEFAULT_TRADE_AMOUNT3_AG
            End If
        Else
            If num = 1 Then
                result = DataBaseItem.DEFAULT_TRADE_AMOUNT1
            ElseIf num = 2 Then
                result = DataBaseItem.DEFAULT_TRADE_AMOUNT2
            Else
                result = DataBaseItem.DEFAULT_TRADE_AMOUNT3
            End If
        End If
        Return result
    End Function

    Private Shared Function GetDefaultPanelAmountItem(ByVal ccy As String) As DataBaseItem
        Dim result As DataBaseItem
        ' Exact comparison: only the bare metal code selects a metal item. A pair such as "XAUUSD"
        ' falls through to DEFAULTPA, even though the quick-trade lookup would treat it as gold.
        If ccy = "XAU" Then
            result = DataBaseItem.DEFAULT_TRADE_SIZE_AU
        ElseIf ccy = "XAG" Then
            result = DataBaseItem.DEFAULT_TRADE_SIZE_AG
        Else
            result = DataBaseItem.DEFAULT_TRADE_SIZE
        End If

        Return result
    End Function

    Public Shared Property DefaultCurrencySize() As String
        Get
            Return WhiteLabelString(DataBaseItem.CURRENCY_DISPLAY_SIZE)
        End Get
        Set(ByVal value As String)
            WhiteLabelString(DataBaseItem.CURRENCY_DISPLAY_SIZE) = value
        End Set
    End Property

    Public Shared Property MarketDepth As MarketLevel
        Get
            Return _marketDepth
        End Get
        Set(value As MarketLevel)
            _marketDepth = value
        End Set
    End Property

    Public Shared Property EnableAlerts() As Boolean
        Get
            Return _enableAlerts
        End Get
        Set(ByVal value As Boolean)
            _enableAlerts = value
        End Set
    End Property

    Public Shared Property Mode() As UserModeType
        Get
            Return _mode
        End Get
        Set(ByVal value As UserModeType)
            _mode = value
        End Set
    End Property

    ''' <summary>
    ''' The longest time, in seconds, that a trade notification may stay open.
    ''' </summary>
    Public Const MaxPositiveNotificationInterval As Integer = Integer.MaxValue

    Public Shared Property ChartObjectsToDisplay() As UInteger
        Get
            Return WhiteLabelUInteger(DataBaseItem.CHART_OBJECTS_TO_DISPLAY)
        End Get
        Set(ByVal value As UInteger)
            WhiteLabelUInteger(DataBaseItem.CHART_OBJECTS_TO_DISPLAY) = value
        End Set
    End Property

    ''' <summary>
    ''' Also holds the Metals list that ProcessUserProperties fills. After ClearAllObjects drops it,
    ''' a new manager is built on the next read, and the metals are added again only when
    ''' ProcessUserProperties runs again.
    ''' </summary>
    Public Shared ReadOnly Property InstrumentModelManager() As InstrumentModelManager
        Get
            If _instrumentModelManager Is Nothing Then
                _instrumentModelManager = New InstrumentModelManager
            End If
            Return _instrumentModelManager
        End Get
    End Property

    Public Shared ReadOnly Property StockItemMgr() As StockItemMgr
        Get
            If _stockItemMgr Is Nothing Then
                _stockItemMgr = New StockItemMgr
            End If
            Return _stockItemMgr
        End Get
    End Property

    Public Shared Property ApplicationDataPath As String
        Get
            Return _applicationDataPath
        End Get
        Set(ByVal value As String)
            _applicationDataPath = value
        End Set
    End Property

    Public Shared Property Connection() As Connection
        Get
            ' Can also be replaced through the setter. Assigning Nothing makes the next read
            ' create a fresh Connection.
            If _connection Is Nothing Then
                _connection = New Connection
            End If
            Return _connection
        End Get
        Set(ByVal value As Connection)
            _connection = value
        End Set
    End Property

    Public Shared Property DelegateForm As Form
        Get
            Return _delegateForm
        End Get
        Set(ByVal frm As Form)
            _delegateForm = frm
        End Set
    End Property

    Public Shared ReadOnly Property TemplateDirectory As String
        Get
            ' The path is rebuilt from Utilities.Utils.DataDirectory on every read, and the folder
            ' is created when missing. If creation fails, the exception surfaces from this getter.
            Dim dir As String = Utilities.Utils.DataDirectory + Path.DirectorySeparatorChar + TEMPLATEDIR
            If Not Directory.Exists(dir) Then
                Directory.CreateDirectory(dir)
            End If
            Return dir
        End Get
    End Property

    Public Shared ReadOnly Property GridManager() As ClsDisplayGridManager
        Get
            If _clsDisplayGridManager Is Nothing Then
                ' Reading TradeDisplayManager here creates it first if needed, so the grid manager
                ' is bound to whichever trade display manager exists at that moment.
                _clsDisplayGridManager = New ClsDisplayGridManager(TradeDisplayManager)
            End If
            Return _clsDisplayGridManager
        End Get
    End Property

    Public Shared ReadOnly Property TradeDisplayManager() As ClsTradeDisplayManager
        Get
            If _clsTradeDisplayManager Is Nothing Then
                _clsTradeDisplayManager = New ClsTradeDisplayManager
            End If
            Return _clsTradeDisplayManager
        End Get
    End Property

    Public Shared ReadOnly Property AutoProtectionConfigManager As AutoProtectionConfigManager
        Get
            If _autoProtectionConfigManager Is Nothing Then
                ' Stored configs are loaded only once, on first access. Later reads return the
                ' same manager, including any in-memory changes made since then.
                _autoProtectionConfigManager = CreateAutoProtectionManagerInstance()
            End If
            Return _autoProtectionConfigManager
        End Get
    End Property

    Private Shared Function CreateAutoProtectionManagerInstance() As AutoProtectionConfigManager

        ' Starts from an empty dictionary, then merges in each stored config through
        ' AddOrUpdateConfig.
        Dim manager = New AutoProtectionConfigManager(New Dictionary(Of String, AutoProtectionConfig))
        Try
            ' LoadAutoProtectConfigsFromDb skips, and logs, a stored config it can't read, so the
            ' other configs are still added, and the enable flags below are still applied.
            For Each config In LoadAutoProtectConfigsFromDb(manager.IsTakeProfitEnabledGetter, manager.IsStopLossEnabledGetter)
                manager.AddOrUpdateConfig(config)
            Next
        Catch e As Exception
            logger.AddLine(logger.MessageType.E_Error, "Exception loading auto protect configs: " & e.Message & vbNewLine & e.StackTrace)
        End Try
        ' Auto-protection is on only when the white label allows auto-close and the stored switch
        ' is also on. The take-profit and stop-loss flags are read from storage without any
        ' white-label check.
        manager.IsEnabled = WhiteLabelBoolean(WhiteLabelItem.PERMISSIONED_TO_USE_AUTO_PROTECT) AndAlso WhiteLabelBoolean(DataBaseItem.AUTO_PROTECT_IS_ENABLED)
        manager.IsTakeProfitEnabled = WhiteLabelBoolean(DataBaseItem.AUTO_PROTECT_IS_TAKE_PROFIT_ENABLED)
        manager.IsStopLossEnabled = WhiteLabelBoolean(DataBaseItem.AUTO_PROTECT_IS_STOP_LOSS_ENABLED)

        Return manager
    End Function

    Public Shared Sub PerisistAutoProtectionManager()
        ' Reading AutoProtectionConfigManager builds and loads the manager if it does not exist
        ' yet; in that case this call writes back what was just loaded. IsEnabled holds the
        ' combined value from CreateAutoProtectionManagerInstance. If the white label forbids
        ' auto-close and nothing changed IsEnabled since loading, this stores False over the
        ' previous stored switch.
        SaveAutoProtectConfigsToDb(AutoProtectionConfigManager.GetAllConfigs())
        WhiteLabelBoolean(DataBaseItem.AUTO_PROTECT_IS_ENABLED) = AutoProtectionConfigManager.IsEnabled
        WhiteLabelBoolean(DataBaseItem.AUTO_PROTECT_IS_TAKE_PROFIT_ENABLED) = AutoProtectionConfigManager.IsTakeProfitEnabled
        WhiteLabelBoolean(DataBaseItem.AUTO_PROTECT_IS_STOP_LOSS_ENABLED) = AutoProtectionConfigManager.IsStopLossEnabled
    End Sub

    ''' <summary>
    ''' Separator between serialized configs, shared by loading and saving. GenerateSaveString
    ''' output must not contain it, or loading would split one config into several strings.
    ''' </summary>
    Private Shared ReadOnly SEP As Char = ";"c

    Public Shared Function LoadAutoProtectConfigsFromDb(takeProfitPips As BooleanGetter, stopLossPips As BooleanGetter) As IEnumerable(Of AutoProtectionConfig)

        ' All configs live in one encrypted stored string split on SEP: "a" gives one piece and
        ' "a;b" gives two. Each piece is parsed on its own with the manager's getters and then
        ' restricted by ApplyPermissionsToConfig; a piece that can't be parsed is logged and left
        ' out, so the pieces after it still load.
        Dim allConfigStrings As String() = WhiteLabelStringAESEncrypt(DataBaseItem.AUTO_PROTECT_CONFIGS).Split(SEP)
        Dim configs As New List(Of AutoProtectionConfig)
        For Each configString In allConfigStrings
            Try
                configs.Add(ApplyPermissionsToConfig(
                                AutoProtectionConfig.CreateFromSaveString(configString, takeProfitPips, stopLossPips)))
            Catch ex As Exception
                logger.AddLine(logger.MessageType.E_Error, "Exception loading auto protect config: " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        Next
        Return configs

    End Function

    ''' <summary>
    ''' Changes the passed config in place and returns that same object, so the caller's instance
    ''' and the result are one.
    ''' </summary>
    Public Shared Function ApplyPermissionsToConfig(config As AutoProtectionConfig) As AutoProtectionConfig
        Dim isSlipAllowed As Boolean = WhiteLabelBoolean(WhiteLabelItem.IsSlippageAllowed)
        ' Max slippage is switched off whenever the white label disallows slippage. A disabled
        ' flag is never switched on here.
        If Not isSlipAllowed And config.IsMaxSlippageEnabled Then
            config.IsMaxSlippageEnabled = False
        End If

        Dim isSwapSideAllowed As Boolean = WhiteLabelBoolean(WhiteLabelItem.IsSwapSideAllowed)
        Dim isWithCardinalAffectByDefault As Boolean = WhiteLabelBoolean(WhiteLabelItem.IsTriggerSideWithCardinalAffectByDefault, WhitelabelSection.Trading, True)
        ' When side swapping is not allowed, the saved trigger side is replaced by the side chosen
        ' by IsTriggerSideWithCardinalAffectByDefault. When swapping is allowed, the stored side
        ' is kept.
        If Not isSwapSideAllowed Then
            config.TriggerSide = If(isWithCardinalAffectByDefault, AutoProtectOrders.TriggerSide.WithCardinalAffect,
                        AutoProtectOrders.TriggerSide.AgainstCardinalAffect)
        End If

        Return config
    End Function

    Public Shared Sub SaveAutoProtectConfigsToDb(configs As IEnumerable(Of AutoProtectionConfig))
        ' Mirror of LoadAutoProtectConfigsFromDb: same separator and same encrypted item. An empty
        ' sequence stores an empty string.
        Dim configString As String = String.Join(SEP,
                                            configs.Select(Function(config) config.GenerateSaveString()).ToArray())
        WhiteLabelStringAESEncrypt(DataBaseItem.AUTO_PROTECT_CONFIGS) = configString
    End Sub

    Public Shared Property MarginUrl As String
        Get
            Return _marginUrl
        End Get
        Set(ByVal value As String)
            _marginUrl = value
        End Set
    End Property

    Shared _accountInfoManager As Models.AccountInfoModel

    Public Shared ReadOnly Property AccountInfoModel As Models.AccountInfoModel
        Get
            If _accountInfoManager Is Nothing Then
                _accountInfoManager = New Models.AccountInfoModel()
            End If
            Return _accountInfoManager
        End Get
    End Property

    Public Shared ReadOnly Property ClientManager As ClientManager
        Get
            If _clientManager Is Nothing Then
                _clientManager = New ClientManager
            End If
            Return _clientManager
        End Get
    End Property

    Public Shared ReadOnly Property TradeManager() As ClsTradeManager
        Get
            If _clsTradeManager Is Nothing Then
                _clsTradeManager = New ClsTradeManager
            End If
            Return _clsTradeManager
        End Get
    End Property

    Public Shared ReadOnly Property AlertManager() As AlertMgr
        Get
            If _alertManager Is Nothing Then _alertManager = New AlertMgr()
            Return _alertManager
        End Get
    End Property

    Public Shared Property InstrumentContainerPresenter As InstrumentDisplayContainerPresenter
        Get
            Return _instrumentContainerPresenter
        End Get
        Set(value As InstrumentDisplayContainerPresenter)
            _instrumentContainerPresenter = value
        End Set
    End Property

    Public Shared Property ChartContainer As ChartHolder
        Get
            If _chartContainer Is Nothing Then
                _chartContainer = New ChartHolder
            End If
            Return _chartContainer
        End Get
        Set(value As ChartHolder)
            _chartContainer = value
        End Set
    End Property

    Public Shared Property UsingMargin() As Boolean
        Get
            Return _usingMargin
        End Get
        Set(value As Boolean)
            _usingMargin = value
        End Set
    End Property

    Public Shared ReadOnly Property NewsEnabled() As Boolean
        Get
            Return _newsenabled
        End Get
    End Property

    Public Shared ReadOnly Property QuickFixEngine() As Utilities.QuickFixEngine
        Get
            If _quickFixEngine Is Nothing Then
                _quickFixEngine = Utilities.QuickFixEngine.GetInstance
            End If
            Return _quickFixEngine
        End Get
    End Property

    Public Shared Property NotificationInfo As NotifyInfo
        Get
            Return _notifyInfo
        End Get
        Set(ByVal value As NotifyInfo)
            _notifyInfo = value
        End Set
    End Property

    Public Shared Property TradeMode As ModeType
        Get
            ' The getter converts the stored text back to ModeType implicitly, and the setter
            ' stores the value through an implicit conversion to text. The stored form must
            ' therefore be one that this conversion accepts.
            Return WhiteLabelString(DataBaseItem.TRADEMODE)
        End Get
        Set(ByVal value As ModeType)
            WhiteLabelString(DataBaseItem.TRADEMODE) = value
        End Set
    End Property

    Public Shared Property OneClickClose As Boolean
        Get
            Return WhiteLabelBoolean(DataBaseItem.ONECLICKCLOSE)
        End Get
        Set(ByVal value As Boolean)
            WhiteLabelBoolean(DataBaseItem.ONECLICKCLOSE) = value
        End Set
    End Property

    Public Shared Property OneClickAllocationGroup As String
        Get
            ' The getter reads the stored setting directly by the item's name through dbAccess,
            ' while the setter writes through WhiteLabelString. Both use the
            ' OneClickAllocationGroupName item.
            Dim allocationGroup As String = DbData.dbAccess.GetSettingFromDB(WhiteLabelItem.OneClickAllocationGroupName.ToString)
            Return allocationGroup
        End Get
        Set(ByVal value As String)
            WhiteLabelString(WhiteLabelItem.OneClickAllocationGroupName) = value
        End Set
    End Property

    Public Shared Property DefaultExpirationType As String
        Get
            Return WhiteLabelString(DataBaseItem.DEFAULT_EXPIRATION)
        End Get
        Set(ByVal value As String)
            WhiteLabelString(DataBaseItem.DEFAULT_EXPIRATION) = value
        End Set
    End Property

    Public Shared Property DefaultExpirationSeconds As UInteger
        Get
            Return WhiteLabelUInteger(DataBaseItem.MARKET_SLIPPAGE_GTS)
        End Get
        Set(ByVal value As UInteger)
            WhiteLabelUInteger(DataBaseItem.MARKET_SLIPPAGE_GTS) = value
        End Set
    End Property

    Public Shared Property PartialFillsSelectedSetting As Boolean
        Get
            ' Large-order mode forces partial fills off, whatever the setter stored.
            If WhiteLabelBoolean(WhiteLabelItem.LARGE_ORDER_TRADING_MODE) Then
                Return False
            Else
                ' The stored ALLOWPF value is used only when three things hold: the check box is
                ' visible by default, PM_PreferenceOrSetting is on, and the item exists in
                ' storage. Otherwise the default-visibility flag itself is returned. For example,
                ' visible True with PM_PreferenceOrSetting False gives True even if ALLOWPF was
                ' stored as False.
                If WhiteLabelBoolean(WhiteLabelItem.IS_PARTIAL_FILL_ENABLED) _
                AndAlso WhiteLabelBoolean(WhiteLabelItem.PERMISSIONED_TO_CHANGE_PARTIAL_FILL_OPTIONS) _
                AndAlso DbData.dbAccess.SettingExistsInDB(DataBaseItem.ALLOW_PARTIAL_FILLS.ToString) Then
                    Return WhiteLabelBoolean(DataBaseItem.ALLOW_PARTIAL_FILLS)
                Else
                    Return WhiteLabelBoolean(WhiteLabelItem.IS_PARTIAL_FILL_ENABLED)
                End If
            End If
        End Get
        Set(ByVal value As Boolean)
            WhiteLabelBoolean(DataBaseItem.ALLOW_PARTIAL_FILLS) = value
        End Set
    End Property

    Public Shared Property ViewFactory() As IViewFactory
        Get
            Return _viewfactory
        End Get
        Set(ByVal value As IViewFactory)
            _viewfactory = value
        End Set
    End Property

    ''' <summary>
    ''' returns url based on the parameter and the company id
    ''' </summary>
    Public Shared Function GetNewsCalendarUrL(ByVal isnews As Boolean) As List(Of Utilities.NewsCalendarinfo)
        Dim result As List(Of Utilities.NewsCalendarinfo) = Nothing
        ' Keys on the company id, which must match the first field of a source entry parsed in
        ' ProcessUserProperties. Returns Nothing, not an empty list, when no entry exists or
        ' ProcessUserProperties has not run, so callers must check for Nothing.
        Dim compid As String = WhiteLabelString(DataBaseItem.Company_Id)
        If isnews Then
            If _newsinfo.ContainsKey(compid) Then
                result = _newsinfo(compid)
            End If
        Else
            If _calendarinfo.ContainsKey(compid) Then
                result = _calendarinfo(compid)
            End If
        End If
        Return result
    End Function

    Public Shared Sub SetHomeCurrency()
        ' Needs an active client; with none, reading HomeCurrency fails. GridManager, and through
        ' it TradeDisplayManager, is created here if needed.
        Dim client As Client = ClientManager.ActiveClient
        GridManager.SetHomeCurrency(client.HomeCurrency)
    End Sub

    Public Shared Sub RemoveTempFiles()
        ' Resolves to ChartTemplates followed by "Objectstemp", the same folder
        ' GetChartObjectsTemplateDirectory(True) returns. Each folder is deleted recursively with
        ' its contents, and a missing folder is skipped.
        Dim tempTemplateDir As String = Utilities.Utils.DataDirectory & Path.DirectorySeparatorChar & TEMPLATEDIR & Path.DirectorySeparatorChar & OBJECTTEMPLATEDIR & TempDir
        If Directory.Exists(tempTemplateDir) Then
            Directory.Delete(tempTemplateDir, True)
        End If

        tempTemplateDir = Utilities.Utils.DataDirectory & Path.DirectorySeparatorChar & TEMPLATEDIR & Path.DirectorySeparatorChar & CHARTTEMPLATEDIR & TempDir
        If Directory.Exists(tempTemplateDir) Then
            Directory.Delete(tempTemplateDir, True)
        End If

    End Sub

    ''' <summary>
    ''' Must run before ProcessUserProperties, because the news and calendar flags there depend on
    ''' the UsingMargin value set here. It replaces any alert manager and trade manager already
    ''' created lazily, so references taken earlier still point to the old instances.
    ''' </summary>
    Public Shared Sub Initialize()
        Try
            ' News starts enabled here. ProcessUserProperties later recomputes the flag from the
            ' configured source and margin use.
            _newsenabled = True
            ' An error in any step jumps to the catch below, which shows a message box and logs.
            ' Managers after the failing step are then not created here; the lazy properties
            ' create them on first read.
            InitializeDataStorageTimePeriods()
            _usingMargin = IsUsingMargin()

            _alertManager = New AlertMgr()
            _clsTradeManager = New ClsTradeManager()

        Catch ex As Exception
            Utilities.Utils.Msgbox("Initialization Error(" & ex.Message & ")", MsgBoxStyle.OkOnly)
            logger.AddLine(logger.MessageType.E_Error, "Exception in clsGlobalConfig/LoadDisplayedCurrencies: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    Public Shared ReadOnly Property InstrumentViewedModel() As Models.InstrumentViewedModel
        Get
            If _instrumentViewedModel Is Nothing Then
                _instrumentViewedModel = New Models.InstrumentViewedModel()
            End If

            Return _instrumentViewedModel
        End Get
    End Property

    Public Shared ReadOnly Property AttributesModel() As Models.AttributesModel
        Get
            If _attributesModel Is Nothing Then
                _attributesModel = New Models.AttributesModel
            End If

            Return _attributesModel
        End Get
    End Property

    Public Shared Function IsUsingMargin() As Boolean
        ' Margin use follows the auto-liquidation setting alone.
        If WhiteLabelBoolean(DataBaseItem.USING_MARGIN) Then
            Return True
        End If

        Return False
    End Function

    Public Shared Sub ProcessUserProperties(username As String)
        ' Reads per-user white-label and stored settings into shared state. Only the news and
        ' calendar parsing is guarded, so an exception elsewhere stops the method, and later steps
        ' are skipped with earlier ones already applied.
        _enableAlerts = WhiteLabelBoolean(WhiteLabelItem.ENABLE_ALERTS, "")

        If Not WhiteLabelBoolean(WhiteLabelItem.PERMISSIONED_FOR_EXTENDED_EXPIRETYPES, "") Then
            If DefaultExpirationType = "IOC" Or DefaultExpirationType = "GTS" Then
                DefaultExpirationType = "GTC"
            End If
        End If

        'set up market depth
        Utilities.Utils.MaximumDepthShown = WhiteLabelInteger(WhiteLabelItem.MaximumDepthShown)

        ' Large-order mode needs a visible depth, so a configured 0 is logged and replaced by 4.
        ' The depth check below then selects Deep.
        If WhiteLabelBoolean(WhiteLabelItem.LARGE_ORDER_TRADING_MODE) AndAlso Utilities.Utils.MaximumDepthShown = 0 Then
            logger.AddLine(logger.MessageType.E_Error,
                           "MAX_DEPTH_SHOWN was 0, but this is incompatible with large order trading mode. Using default of 4.")
            Utilities.Utils.MaximumDepthShown = 4
        End If

        If Utilities.Utils.MaximumDepthShown > 0 Then
            _marketDepth = MarketLevel.Deep
        Else
            _marketDepth = MarketLevel.Topofbook
        End If

        ' Each colour is read from the theme with a fixed colour passed alongside the key: green,
        ' orange, yellow and red for the OK, liquidate, alert and sell-out backgrounds, and black
        ' for all four foregrounds.
        Dim mcolor As Integer = System.Drawing.Color.Green.ToArgb
        Utilities.Utils.MarginOKColorBG = WhiteLabelColor(ThemeItem.MARGIN_OK_BG, WhitelabelSection.Theme, mcolor)
        mcolor = System.Drawing.Color.Orange.ToArgb
        Utilities.Utils.MarginLiquidateColorBG = WhiteLabelColor(ThemeItem.MARGIN_LIQUIDATE_BG, WhitelabelSection.Theme, mcolor)
        mcolor = System.Drawing.Color.Yellow.ToArgb
        Utilities.Utils.MarginAlertColorBG = WhiteLabelColor(ThemeItem.MARGIN_ALERT_BG, WhitelabelSection.Theme, mcolor)
        mcolor = System.Drawing.Color.Red.ToArgb
        Utilities.Utils.MarginSelloutColorBG = WhiteLabelColor(ThemeItem.MARGIN_SELLOUT_BG, WhitelabelSection.Theme, mcolor)


        mcolor = System.Drawing.Color.Black.ToArgb
        Utilities.Utils.MarginOKColorFG = WhiteLabelColor(ThemeItem.MARGIN_OK_FG, WhitelabelSection.Theme, mcolor)
        Utilities.Utils.MarginLiquidateColorFG = WhiteLabelColor(ThemeItem.MARGIN_LIQUIDATE_FG, WhitelabelSection.Theme, mcolor)
        Utilities.Utils.MarginAlertColorFG = WhiteLabelColor(ThemeItem.MARGIN_ALERT_FG, WhitelabelSection.Theme, mcolor)
        Utilities.Utils.MarginSelloutColorFG = WhiteLabelColor(ThemeItem.MARGIN_SELLOUT_FG, WhitelabelSection.Theme, mcolor)

        ' The comma-separated list is added entry by entry to InstrumentModelManager.Metals
        ' without trimming, so "XAU, XAG" adds " XAG" with its leading space. Nothing here clears
        ' Metals before adding.
        Dim metals As String = WhiteLabelString(WhiteLabelItem.METALS)
        Dim ccys() As String = metals.Split(CChar(","))
        For Each ccy As String In ccys
            InstrumentModelManager.Metals.Add(CObj(ccy))
        Next


        ' Increments come from the white label for this username; see SetTradeAmountIncrement for
        ' the text format.
        SetTradeAmountIncrement(WhiteLabelString(WhiteLabelItem.TradeBlockSize, username))

        Dim notify As New NotifyInfo()

        ' "Display until traded" replaces the configured notification duration with a fixed large
        ' value.
        If WhiteLabelBoolean(DataBaseItem.NOTIFY_DO_NOT_AUTO_CLOSE) Then
            notify.keepAroundFor = 500000000UL
        Else
            notify.keepAroundFor = WhiteLabelUInteger(DataBaseItem.NOTIFICATION_INTERVAL)
        End If
        notify.value = WhiteLabelUInteger(DataBaseItem.NOTIFY_FOR)
        NotificationInfo = notify

        DataStorage.ClsHistoricInfo.Instance.HistoricDownloadUsername = WhiteLabelString(WhiteLabelItem.PRICE_HISTORY_USERNAME)
        DataStorage.ClsHistoricInfo.Instance.HistoricDownloadPassword = WhiteLabelString(WhiteLabelItem.PRICE_HISTORY_PASSWORD)
        ' The Uri constructor throws on an empty or malformed address, and this line is outside
        ' any Try. Such an address stops the method here, so the chart, news, calendar, path and
        ' keyboard settings below are not applied.
        DataStorage.ClsHistoricInfo.Instance.HistoricDownloadUrl = New Uri(WhiteLabelString(WhiteLabelItem.PRICE_HISTORY_URL))

        ' ChartObjectsToDisplay both registers the graphable types and seeds
        ' PreviouslyDrawnObjects, so the two start equal.
        TradeDisplayManager.RegisterGraphableType(ChartObjectsToDisplay)

        PreviouslyDrawnObjects = ChartObjectsToDisplay

        ' Each source setting is split on ";" into entries, and each entry is split again into
        ' fields by Foundation.Utils.Split. The first field becomes the dictionary key.
        Dim cal() As String = Foundation.Utils.Split(WhiteLabelString(WhiteLabelItem.CalendarSource), ";"c)
        Dim news() As String = Foundation.Utils.Split(WhiteLabelString(WhiteLabelItem.NEWS_SOURCE), ";"c)

        ' One malformed entry aborts this whole loop: entries parsed before it are kept and the
        ' rest are skipped. Calendar parsing has its own Try, so it still runs.
        Try
            For Each str As String In news
                Dim arr() As String = Foundation.Utils.Split(str)
                ' A repeated key replaces the earlier list instead of merging into it.
                _newsinfo(arr(0)) = New List(Of Utilities.NewsCalendarinfo)
                ' Fields after the key are taken in threes, (Length-1)\3 groups. An entry with 7
                ' fields yields two items, from fields 1-3 and 4-6. One with 5 fields yields one
                ' item and ignores the last field.
                For j As Integer = 0 To (arr.Length - 1) \ 3 - 1
                    Dim ind As Integer = j * 3
                    Dim ni As New Utilities.NewsCalendarinfo(Utilities.NewsType.News, arr(ind + 1), arr(ind + 2), arr(ind + 3))
                    _newsinfo(arr(0)).Add(ni)
                Next
            Next
        Catch ex As System.Exception
            logger.AddLine(logger.MessageType.E_Error, "Exception parsing news source: " + ex.Message + vbNewLine + ex.StackTrace)
        End Try
        Try
            For Each str As String In cal
                Dim arr() As String = Foundation.Utils.Split(str)
                _calendarinfo(arr(0)) = New List(Of Utilities.NewsCalendarinfo)
                ' Calendar fields are taken in pairs, (Length-1)\2 groups. For example, 5 fields
                ' give two items, from fields 1-2 and 3-4, each with no third value.
                For j As Integer = 0 To (arr.Length - 1) \ 2 - 1
                    Dim ind As Integer = j * 2
                    Dim ni As New Utilities.NewsCalendarinfo(Utilities.NewsType.Calendar, arr(ind + 1), arr(ind + 2), Nothing)
                    _calendarinfo(arr(0)).Add(ni)
                Next
            Next
        Catch ex As System.Exception
            logger.AddLine(logger.MessageType.E_Error, "Exception parsing calendar source: " + ex.Message + vbNewLine + ex.StackTrace)
        End Try

        ' Both flags need a non-empty source and margin use. When UsingMargin is False, both stay
        ' off even with sources configured.
        _calendarenabled = (Not String.IsNullOrEmpty(WhiteLabelString(WhiteLabelItem.CalendarSource))) AndAlso UsingMargin
        _newsenabled = (Not String.IsNullOrEmpty(WhiteLabelString(WhiteLabelItem.NEWS_SOURCE))) AndAlso UsingMargin
        Dim _bingoJobScriptsPath = WhiteLabelString(WhiteLabelItem.BingoJobScriptsPath, "")

        ' Copies the white-label job script and log paths into stored settings under the matching
        ' DataBaseItem names.
        o_dbaccess.AddSettingsToDB(DataBaseItem.BINGOJOBSCRIPTSPATH.ToString(), _bingoJobScriptsPath)

        Dim o_bingoJobLogsPath = WhiteLabelString(WhiteLabelItem.BingoJobLogsPath, "")

        o_dbaccess.AddSettingsToDB(DataBaseItem.BINGOJOBLOGSPATH.ToString(), o_bingoJobLogsPath)

        ' The map is inverted: each value becomes the lookup key of ActionFromKeyboard, and its
        ' original key becomes the result. If two entries share a value, the one enumerated last
        ' wins.
        Dim kb As Dictionary(Of String, String) = Utilities.Utils.KeyboardMappings("")
        Dim enumk As IDictionaryEnumerator = kb.GetEnumerator
        While enumk.MoveNext
            Utilities.Utils.ActionFromKeyboard(CStr(enumk.Value)) = CStr(enumk.Key)
        End While
    End Sub

    Public Shared Sub SetTradeAmountIncrement(ByVal bs As String)
        ' The text is ";"-separated pieces, each either "key=increment" or a bare increment for
        ' the "" default. For example, "XAUUSD=10;1000" clears the table, sets "" to 1, then
        ' XAUUSD to 10, then "" to 1000. A non-numeric increment, or an empty piece from a
        ' trailing ";", makes CULng throw partway, with earlier pieces already stored. Empty input
        ' does not clear the table; it only resets the default to 1.
        If Not String.IsNullOrEmpty(bs) Then
            Utilities.Utils.ClearTradeAmountIncrement()
            Utilities.Utils.TradeAmountIncrement("") = 1
            Dim ss() As String = bs.Split(";"c)
            For Each s As String In ss
                Dim pr() As String = s.Split("="c)
                If pr.Length > 1 Then
                    Utilities.Utils.TradeAmountIncrement(pr(0)) = CULng(pr(1))
                Else
                    Utilities.Utils.TradeAmountIncrement("") = CULng(pr(0))
                End If
            Next
        Else
            Utilities.Utils.TradeAmountIncrement("") = 1
        End If
    End Sub

    Public Shared Function GetChartTemplateDirectory(Optional ByVal temp As Boolean = False) As String
        ' Created when missing. With temp True, "temp" is appended to the folder name itself.
        Dim dir As String = Utilities.Utils.DataDirectory & Path.DirectorySeparatorChar & TEMPLATEDIR & Path.DirectorySeparatorChar & CHARTTEMPLATEDIR
        If temp Then
            dir &= TempDir
        End If
        If Not Directory.Exists(dir) Then
            Directory.CreateDirectory(dir)
        End If
        Return dir
    End Function

    Public Shared Function GetChartObjectsTemplateDirectory(Optional ByVal temp As Boolean = False) As String
        ' Same layout as GetChartTemplateDirectory, but for the object templates folder.
        Dim dir As String = Utilities.Utils.DataDirectory & Path.DirectorySeparatorChar & TEMPLATEDIR & Path.DirectorySeparatorChar & OBJECTTEMPLATEDIR
        If temp Then
            dir &= TempDir
        End If
        If Not Directory.Exists(dir) Then
            Directory.CreateDirectory(dir)
        End If
        Return dir
    End Function

    ''' <summary>
    ''' Only the display managers and the instrument model manager are dropped. The connection,
    ''' trade manager, models and parsed news and calendar lists stay as they are.
    ''' </summary>
    Public Shared Sub ClearAllObjects() 'used to wipe clean the state of the application,
        '' used for logging out and logging in at the same time 

        '' clear tradedisplaymanager
        _clsTradeDisplayManager = Nothing
        _clsDisplayGridManager = Nothing

        '' clear instrumentmodelmanager
        _instrumentModelManager = Nothing

    End Sub

    Public Shared Function FormatPrice(currency As String, limitRate As Double, Optional numDecimals As Integer = 0) As String
        Dim ccy As TradeBaseClasses.CurrencyItem = ClsGlobalConfig.InstrumentModelManager.GetCurrency(currency)
        ' An unknown currency or a zero rate returns plain ToString without formatting. Otherwise
        ' numDecimals 0 means the instrument's own decimal places and any other value overrides
        ' them. For example, an instrument with 5 places and numDecimals 3 is formatted with 3.
        If ccy Is Nothing OrElse limitRate = 0 Then Return limitRate.ToString()
        Dim num As Integer = ccy.NumberDecimalPlaces
        If Not numDecimals = 0 Then num = numDecimals
        Dim formattedPrice As String = Utilities.Utils.FormatPrice(limitRate, num)
        Return formattedPrice
    End Function

    Public Shared Function GetFormatString(currency As String, Optional numDecimals As Integer = 0) As String
        ' Builds a custom numeric format: the instrument's places as required zeros, then optional
        ' "#" places up to numDecimals when that is larger. For example, 3 places with numDecimals
        ' 5 gives "######0.000##", and numDecimals 2 adds nothing. An unknown currency with
        ' numDecimals 0 gives "######0." with no decimal places.
        Dim result As String = "######0."
        Dim ccy As TradeBaseClasses.CurrencyItem = ClsGlobalConfig.InstrumentModelManager.GetCurrency(currency)
        Dim cnt As Integer
        Dim num As Integer
        If Not ccy Is Nothing Then
            num = ccy.NumberDecimalPlaces
            For cnt = 0 To num - 1
                result &= CStr(0)
            Next
        End If
        If Not numDecimals = 0 Then
            If numDecimals > num Then
                For cnt = 0 To numDecimals - num - 1
                    result &= "#"
                Next
            End If
        End If

        Return result

    End Function

    Public Shared Function FormatPriceDecimal(currency As String, limitRate As Double, Optional numDecimals As Integer = 0) As Double
        Dim ccy As TradeBaseClasses.CurrencyItem = ClsGlobalConfig.InstrumentModelManager.GetCurrency(currency)
        If ccy Is Nothing OrElse limitRate = 0 Then Return limitRate
        Dim num As Integer = ccy.NumberDecimalPlaces
        If Not numDecimals = 0 Then num = numDecimals
        ' Chooses decimals as FormatPrice does, then parses the formatted text back with
        ' Double.Parse under the current culture. The result is the rounded value as a number. An
        ' unknown currency or zero rate returns the input unchanged.
        Dim formatPrice As Double = Double.Parse(Utilities.Utils.FormatPrice(limitRate, num))
        Return formatPrice
    End Function

    Public Shared Sub InitializeDataStorageTimePeriods()
        Dim intervals As Generic.IList(Of DbData.DB_ChartIntervals) = o_dbaccess.GetChartIntervals()

        ' Only a Nothing result adds the eight default intervals and re-reads them. An empty list
        ' adds nothing, so no periods are registered.
        If intervals Is Nothing Then
            '' if no timeperiods are defined in the system, then create the default ones
            o_dbaccess.AddChartInterval(1, 1, True)
            o_dbaccess.AddChartInterval(5, 1, True)
            o_dbaccess.AddChartInterval(15, 1, True)
            o_dbaccess.AddChartInterval(30, 1, True)
            o_dbaccess.AddChartInterval(1, 2, True)
            o_dbaccess.AddChartInterval(4, 2, True)
            o_dbaccess.AddChartInterval(1, 8, True)
            o_dbaccess.AddChartInterval(1, 32, True)
            intervals = o_dbaccess.GetChartIntervals()
        End If

        Dim c As DataStorage.ClsHistoricInfo = DataStorage.ClsHistoricInfo.Instance

        For Each interval As DbData.DB_ChartIntervals In intervals
            ' The timetype text is parsed as a TimeIncrement name or number. A value matching
            ' neither throws an ArgumentException and stops registration of the remaining
            ' intervals.
            Dim time As TimeIncrement = CType([Enum].Parse(GetType(TimeIncrement), interval.timetype.ToString), TimeIncrement)
            c.AddTimePeriod(CInt(interval.interval), time)
        Next

    End Sub

    Private Shared _appInitialized As Boolean

    Public Shared Property IsInitialized() As Boolean
        Get
            Return _appInitialized
        End Get
        Set(ByVal value As Boolean)
            _appInitialized = value
        End Set
    End Property


    Public Shared ReadOnly Property LotDisplayMode() As LotMode
        Get
            ' Read per client through the active client's properties key: True gives Lots,
            ' anything else gives Amount.
            Return If(WhiteLabelBoolean(WhiteLabelItem.ShowAndEnforceLotSizes, ClientManager.GetPropertiesKey), LotMode.Lots, LotMode.Amount)
        End Get
    End Property

    Private Shared _helpForm As IHelpFormView

    Public Shared Property HelpForm() As IHelpFormView
        Get
            ' Needs ViewFactory to be set first. The view is created once, from a one-element list
            ' holding an empty string, and then cached.
            If _helpForm Is Nothing Then
                Dim x As New ArrayList
                x.Add("")
                _helpForm = CType(ViewFactory.CreateView(Utilities.Utils.HELPFORM, x), IHelpFormView)
                Return _helpForm
            Else
                Return _helpForm
            End If
        End Get
        Set(ByVal value As IHelpFormView)
            ' Nothing clears the cache, so the next read creates a fresh view through ViewFactory.
            _helpForm = value
        End Set
    End Property

    Public Shared Property IsBeta() As Boolean
        Get
            ' A missing IsBeta logs an error on every read and reports False. The setter writes
            ' straight through to ConfigurationService.
            If Foundation.ConfigurationService.Instance.IsBeta Is Nothing Then
                logger.AddLine(logger.MessageType.E_Error, "IsBeta not set, defaulting to false")
                Return False
            End If
            Return CBool(Foundation.ConfigurationService.Instance.IsBeta)
        End Get
        Set(ByVal value As Boolean)
            Foundation.ConfigurationService.Instance.IsBeta = value
        End Set
    End Property
End Class
