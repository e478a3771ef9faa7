Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml
Imports Foundation

''' <summary>
''' Every member is Shared; the instance exists only so that its constructor fills whitelabelItems
''' and hooks the profile events. That is why most accessors create _instance before looking
''' anything up. Values come from three stores: FIX user properties in _userPropertiesFromFix, the
''' theme or config XML through Configuration, and the local database cached in _databaseSettings.
''' The enum an accessor takes picks the store. DataBaseItem reads the database cache.
''' WhiteLabelItem prefers FIX and falls back to the XML. ThemeItem reads the XML under the current
''' ThemeName.
''' </summary>
Public Class WhiteLabelSupport

#Region "Support for all layouts/ Needs to be modified"

    ''' <summary>
    ''' Each member's ToString is its row name in _databaseSettings and in o_dbaccess, and also the
    ''' key of its default in whitelabelItems. A member must be registered in the constructor;
    ''' otherwise reading it before it has a database row raises KeyNotFoundException in
    ''' WhiteLabelString. Names shared with WhiteLabelItem, such as PROXYUSER or LANGUAGE_MAPPING,
    ''' resolve to one whitelabelItems entry, because that table is keyed by the plain name.
    ''' </summary>
    Public Enum DataBaseItem
        CURRENT_LAYOUT
        DEFAULT_TRADE_SIZE
        DEFAULT_TRADE_SIZE_AU
        DEFAULT_TRADE_SIZE_AG
        DEFAULT_TRADE_AMOUNT1
        DEFAULT_TRADE_AMOUNT2
        DEFAULT_TRADE_AMOUNT3
        DEFAULT_TRADE_AMOUNT1_AU
        DEFAULT_TRADE_AMOUNT2_AU
        DEFAULT_TRADE_AMOUNT3_AU
        DEFAULT_TRADE_AMOUNT1_AG
        DEFAULT_TRADE_AMOUNT2_AG
        DEFAULT_TRADE_AMOUNT3_AG
        TRADEMODE
        DefaultTriggerSideBuy
        DefaultTriggerSideSell
        ClearDisplayAtRollover
        MaxSlippageChecked
        ONECLICKCLOSE
        DEFAULT_EXPIRATION
        ALLOW_PARTIAL_FILLS
        DEFAULT_EXPIRATION_SECONDS
        CURRENCY_DISPLAY_SIZE
        CHART_OBJECTS_TO_DISPLAY
        LANGUAGE
        LAST_GROUPS_DIRECTORY_CHOSEN
        LAYOUTS_LOCKED
        FIX_STACK
        MARGIN_SERVER
        MARGIN_SERVER_PROXY
        PROXYUSER
        PROXYPASSWORD
        USE_PROXY_SERVER
        NOTIFY_FOR
        STREAM_ID
        STREAM_PORT
        TARGET_COMP_ID
        NOTIFY_DO_NOT_AUTO_CLOSE
        NOTIFICATION_INTERVAL
        SOUND
        SLIPPAGE
        ApplicationSize
        TrailBy
        POSITION_GROUPBY
        ECOCALINNEWS
        SSLCertificateID
        KEYBOARDTRADING_ENABLED
        KEYBOARDTRADING_MAPPING
        CONVERTED_AMOUNT_TO_LOTS
        THEME
        LANGUAGE_MAPPING
        SUPPORTED_LANGUAGES
        USING_MARGIN
        USE_FIX42
        EnableQuickFixLogging
        MARKET_SLIPPAGE_CHECKED
        MARKET_SLIPPAGE_DEFAULT_AMOUNT
        MARKET_SLIPPAGE_GTS
        TAKELOSS_PIPS
        TAKEPROFIT_PIPS
        PROTECT_RELATIVE_TO_MARKET
        TRIED_FOR_UPDATE
        useQAResource
        qaResource
        Location
        DEFAULT_DISCRETIONARY_PIPS
        AUTO_PROTECT_CONFIGS
        AUTO_PROTECT_IS_ENABLED
        AUTO_PROTECT_IS_TAKE_PROFIT_ENABLED
        AUTO_PROTECT_IS_STOP_LOSS_ENABLED
        ''' <summary>
        ''' MigrateAllEncryptedDbSettingsToAes sets this to True after its first pass, whether or
        ''' not that pass succeeded. Its registered default of False is what makes a database
        ''' without this row run the migration.
        ''' </summary>
        DES_AES_MIGRATION_COMPLETED
        None
        Company_Id
        IB_NoLimitOrdersFromIB
        SAVED_LATEST_ORDER_TICKET_DIR
        ShowOneClickEnabled
        TradePanesShowTickets
        BINGOJOBSCRIPTSPATH
        BINGOJOBLOGSPATH
    End Enum

    ''' <summary>
    ''' Culture names used as keys for footer text in the custStatFooterWL section. They are read
    ''' through the CustStatFooterSection overload of WhiteLabelString under the current theme.
    ''' </summary>
    Public Enum CustStatFooterSection
        enUS
        jaJP
    End Enum


    ''' <summary>
    ''' Items registered with a FIX key are first looked up in _userPropertiesFromFix under that
    ''' key. When FIX has not supplied the key, they are read from the XML section recorded in their
    ''' mapping, with the registered default as the fallback text.
    ''' </summary>
    Public Enum WhiteLabelItem
        COMMISSIONS
        EnableCustomerReport
        EnableCSRptRolloverInterestField
        EnableCSRptCashInterestField
        EnableCSRptMarkToMarketPLField
        EnableCSRptBeginningEquityField
        EnableAccountInfoReport
        ENABLE_ORDERHISTORY_REPORT
        IS_CLOSE_ALL_POSITIONS_ENABLED
        Stocks
        PERMISSIONED_TO_CHANGE_INSTRUMENTS
        PERMISSIONED_TO_CHANGE_CHART
        PERMISSIONED_TO_CHANGE_BLOTTER
        PERMISSIONED_TO_CHANGE_THEME
        PERMISSIONED_FOR_EXTENDED_EXPIRETYPES
        CHANGE_APPLICATION_PRIVILEGE
        ALLOWTRAILINGSTOP
        AllowEffectiveStopRate
        StopLossSupported
        METALS
        PRICE_HISTORY_URL
        PRICE_HISTORY_USERNAME
        PRICE_HISTORY_PASSWORD
        ENABLE_USD_EQUIVALENT_WARNING
        ENABLE_ALERTS
        NEWS_SOURCE
        CalendarSource
        NEWS_CALENDAR_USERNAME
        NEWS_CALENDAR_PASSWORD
        NewsHoursToKeep
        ShowTopOfBookSize
        ShowAndEnforceLotSizes
        ENABLE_HOTKEYS
        IS_PARTIAL_FILL_ENABLED
        PERMISSIONED_TO_CHANGE_PARTIAL_FILL_OPTIONS
        LARGE_ORDER_TRADING_MODE
        ENABLE_STOCK_QUOTES
        ShowInstrumentGrid
        MaximumDepthShown
        TradeBlockSize
        MinimumTradeSize
        LiquidityHunterEnableSwitch
        LiquidityHunterEnableSlippage
        LiquidityHunterLeg1OrderTypes
        LiquidityHunterLeg2OrderTypes
        LiquidityHunterButtonBuyColor
        LiquidityHunterButtonSellColor
        LiquidityHunterButtonBuyAllColor
        LiquidityHunterButtonSellAllColor
        LiquidityHunterMaxSlippage
        LiquidityHunterUpdatesPerSecond
        MM_ALLOCATION_SET
        MM_ALLOCATION_SET_1
        MM_ALLOCATION_SET_2
        MM_ALLOCATION_SET_3
        MM_ACTIVE_ALLOCATION
        MM_ALLOCATION_TYPE
        MM_ALLOCATION_TYPE_1
        MM_ALLOCATION_TYPE_2
        MM_ALLOCATION_TYPE_3
        MM_LOTSIZE
        MM_LOTSIZE1
        MM_LOTSIZE2
        MM_LOTSIZE3
        MM_LOTSIZE_AU
        MM_LOTSIZE_AU1
        MM_LOTSIZE_AU2
        MM_LOTSIZE_AU3
        MM_LOTSIZE_AG
        MM_LOTSIZE_AG1
        MM_LOTSIZE_AG2
        MM_LOTSIZE_AG3
        MM_ALLOCATION_SET_PAMM_MANUAL_ENTER
        MM_ALLOCATION_SET_LAMM_MANUAL_ENTER
        MM_ALLOCATION_TYPE_PAMM_MANUAL_ENTER
        MM_ALLOCATION_TYPE_LAMM_MANUAL_ENTER
        MM_LOTSIZE_MANUAL_ENTER
        MM_LOTSIZE_AG_MANUAL_ENTER
        MM_LOTSIZE_AU_MANUAL_ENTER
        MM_ACTIVE_ONECLICKSETTING
        ENABLE_MARKET_SLIPPAGE
        ENABLE_DISCRETIONARY_ORDERS
        ENABLE_MARKET_OCO
        VIKING_ENABLE_STOP_TRIGGER_SIDE
        STOP_ORDERS_TRIGGER_ON_SAME_SIDE
        MaximumGTD
        AES_KEY
        AES_VECTOR
        USE_TRADEDOWNLOAD_NY
        ALLOW_CHANGE_PASSWORD
        EnableQuickFixLogging
        IS_VIRTUAL_HOME_ENABLED
        VIKING_IS_HELP_ENABLED
        VIKING_HELP_URL
        MARGIN_SERVER_PROXY
        PROXYUSER
        PROXYPASSWORD
        USE_PROXY_SERVER
        SUPPORTED_LANGUAGES
        LANGUAGE_MAPPING
        HUB_AGREEMENT_URL
        CALENDAR_NEWS_POLLING_INTERVAL
        PERMISSIONED_TO_USE_AUTO_PROTECT
        AddUIPanel
        BingoJobScriptsPath
        BingoJobLogsPath
        ProChart_LotSizeCurrency_Minimum
        ProChart_LotSizeXAG_Minimum
        ProChart_LotSizeAU_Minimum
        CloseOrder_LotSizeCurrency_Minimum
        CloseOrder_LotSizeXAG_Minimum
        CloseOrder_LotSizeAU_Minimum
        Order_TypesListOrderTypes_LotSizeCurrency_Minimum
        Order_TypesListOrderTypes_LotSizeXAG_Minimum
        Order_TypesListOrderTypes_LotSizeAU_Minimum
        Order_MultipleOrderSize_LotSizeCurrency_Minimum
        Order_MultipleOrderSize_LotSizeXAG_Minimum
        Order_MultipleOrderSize_LotSizeAU_Minimum
        ConditionalTouchOrderTakeProfitStopLoss
        CopyrightUrl
        EnableProtectionDialogue
        FalbackPAMMAllocModel
        FallbackAllocationTab
        IsSlippageAllowed
        IsSwapSideAllowed
        IsTriggerSideWithCardinalAffectByDefault
        LocalisationSupport
        minimumamounts
        MMDefaultAllocationGroup
        MovableOrderTable
        OneClickAllocationGroupName
        SHOW_SINGLE_CURRENCY
        ShowAllPartialFillOptions
        ShowYesPartialFillOptionOnly
        ShowNoPartialFillOptionOnly
        SortFullBookByAmount
        TradeTicketPopup
        VIKING_LINKS_SHOW
     End Enum

#End Region

#Region "WhiteLabel Theme Specific items"

    ''' <summary>
    ''' ToString of each member gives the XML element name that Configuration.ReadSetting and
    ''' WriteSetting use. OverwriteUserSettings, OverrideDataBase and OverwriteAttributes also
    ''' compare reader.Name against it, so renaming a member changes which element is read and
    ''' written.
    ''' </summary>
    Public Enum WhitelabelSection
        generalWL
        blotterWL
        instrumentsWL
        chartWL
        applicationWL
        overrideWL
        overriddenWL
        themeWL
        theme
        custStatFooterWL
        disclaimerWL
        ButtonBar
        changepasspopup
        CLIENT
        Dealingticket
        Dialogs
        Grid
        METAQUOTES
        Modules
        MoneyManagement
        NewsCalendar
        Processing
        Section2
        Servers
        Stocks
        TradePanel
        Ticket
        Trading
        WhitelabelStrings
    End Enum

    ''' <summary>
    ''' These keys are read and written in the theme file under the current ThemeName, not from FIX.
    ''' Colour items hold an ARGB integer, an R,G,B triple or a colour name, as parsed by
    ''' WhiteLabelColor. Instrument items written through WhiteLabelBackGroundColor hold the
    ''' style;colour[;colour] text that ConvertToFillInfo parses.
    ''' </summary>
    Public Enum ThemeItem
        APPLICATION_NAME
        CompanyName
        REPORT_HEADER_IMAGE
        HELP_FILE_NAME
        NEWS_BACKGROUND_IMAGE
        MM_ALLOCATE_BY_BALANCE_VISIBLE
        IS_PAMM_ENABLED
        LAYOUT_LIST
        THEME_BORDER_COLOR
        THEME_BASE_SCHEME
        THEME_BLEND_STYLE
        THEME_BASE_CAPTION
        THEME_BASE_CAPTIONTEXT
        THEME_CHECKED_DARK
        THEME_CHECKED_LIGHT
        THEME_CONTROL
        THEME_CONTROLBORDER
        THEME_CONTROL_DARK
        THEME_CONTROL_LIGHT
        THEME_CONTROL_TEXT
        THEME_HIGHLIGHT
        THEME_HIGHLIGHT_LIGHT
        THEME_HIGHLIGHT_DARK
        THEME_HIGHLIGHT_TEXT
        THEME_PRESSEDDARK
        THEME_PRESSEDLIGHT
        THEME_WINDOW_FRAME
        THEME_WINDOW
        THEME_WINDOW_TEXT
        THEME_MENU
        THEME_MENU_TEXT
        THEME_SECONDARY_BORDER
        THEME_SELECTED_BORDER
        THEME_ERROR_TEXT
        THEME_INVALID_ENTRY
        CHART_BACKGROUND_COLOR
        CHART_BACKGROUND_COLOR2
        CHART_FOREGROUND_COLOR
        CHART_UPTICK_COLOR
        CHART_DOWNTICK_COLOR
        CHART_GRID_COLOR
        CHART_MAXIMUM_SHOWN
        INSTRUMENT_ITEM_BIDOFFER_TEXT_COLOR
        INSTRUMENT_ITEM_TEXT_COLOR
        INSTRUMENT_ITEM_TITLEBAR_TEXT_COLOR
        INSTRUMENT_USE_THEME
        INSTRUMENT_ITEM_TITLEBAR_COLOR_N
        INSTRUMENT_ITEM_TITLEBAR_CURR_COLOR_N
        INSTRUMENT_ITEM_BIDBUTTON_COLOR_N
        INSTRUMENT_ITEM_OFFERBUTTON_COLOR_N
        INSTRUMENT_ITEM_UNSELECTED_EVENBACKGROUND_COLOR_N
        INSTRUMENT_ITEM_UNSELECTED_ODDBACKGROUND_COLOR_N
        INSTRUMENT_ITEM_SELECTED_BACKGROUND_COLOR_N
        INSTRUMENT_ITEM_FULLBOOK_COLOR_N
        INSTRUMENT_ITEM_SELECTED_TITLEBAR_COLOR_N
        INSTRUMENT_ITEM_BUYBUTTON_COLOR_N
        INSTRUMENT_ITEM_BORDER_COLOR_N
        INSTRUMENT_ITEM_SELLBUTTON_COLOR_N
        INSTRUMENT_ITEM_POSITIONINFO_COLOR_N
        INSTRUMENT_ITEM_ONECLICK_COLOR_N
        BLOTTER_USE_THEME
        BLOTTER_EVENBACKGROUND_COLOR
        BLOTTER_ODDBACKGROUND_COLOR
        BLOTTER_EVENFOREGROUND_COLOR
        BLOTTER_ODDFOREGROUND_COLOR
        BLOTTER_SELECTED_BACKGROUND_COLOR
        BLOTTER_SELECTED_FOREGROUND_COLOR
        BLOTTER_OPENORDERS_COLOR
        LONG_POSITION_COLOR
        SHORT_POSITION_COLOR
        BLOTTER_PROFIT_COLOR
        BLOTTER_LOSINGMONEY_COLOR
        MARGIN_OK_BG
        MARGIN_LIQUIDATE_BG
        MARGIN_ALERT_BG
        MARGIN_SELLOUT_BG
        MARGIN_OK_FG
        MARGIN_LIQUIDATE_FG
        MARGIN_ALERT_FG
        MARGIN_SELLOUT_FG
        RESOURCE_NAME
        DATABASENAME
        DISCLAIMER
        BETA_FIX_URL
        BETA_FIX_URL_TOK
        BETA_FIX_URL_LDN
        BETA_MARGIN_URL
        BETA_MARGIN_TOK_URL
        BETA_MARGIN_LDN_URL
        DEMO_FIX_URL_TOK
        DEMO_FIX_URL_LDN
        DEMO_MARGIN_URL_TOK
        DEMO_MARGIN_URL_LDN
        RETAIL_PROD_FIX_URL_TOK
        RETAIL_PROD_FIX_URL_LDN
        RETAIL_PROD_MARGIN_URL_TOK
        RETAIL_PROD_MARGIN_URL_LDN
        CloseButtoninOneClickClose
        FormWarning
        Gallery
        White
        InstrumentIncreaseForeground
        InstrumentDecreaseForeground
        ManagementButtonBackgroundOn
        NewsCalendarAlterColor1
        NewsCalendarAlterColor2
        UseNickNameLogin
    End Enum


#End Region

#Region "Setting Variables"

    ''' <summary>
    ''' DownloadHelpFile uses this one name both as the hub-relative URL and as the local file name.
    ''' DownloadWhiteLabel replaces it with the theme's HELP_FILE_NAME, after stripping characters
    ''' that are invalid in file names.
    ''' </summary>
    Private Shared _wlHelpFileName As String = "Help.pdf"
    ''' <summary>
    ''' Consulted only by SetGeneralAttributes: when this holds a key, its value is written instead
    ''' of the value read from the backup config file.
    ''' </summary>
    Private Shared _overrideAttributes As New Dictionary(Of String, String)() 'attributes which cannot change once the override file has been loaded, 
    'even if new version of app is downloaded

    ' mapping between item and potential FIX values
    Private Shared whitelabelItems As New Dictionary(Of String, WhiteLabelMapping)

    ''' <summary>
    ''' Set the first time any accessor needs the mapping table. Constructing it fills
    ''' whitelabelItems and subscribes to the profile events, so it must exist before any
    ''' whitelabelItems lookup.
    ''' </summary>
    Private Shared _instance As WhiteLabelSupport
    ''' <summary>
    ''' Shared converter that WhiteLabelColor uses for colour text that is neither an integer nor an
    ''' R,G,B triple, such as a colour name or a hex form the converter accepts.
    ''' </summary>
    Private Shared _colorConv As New ColorConverter
    ''' <summary>
    ''' Attribute names read from each add element of the overrideWL section by OverrideDataBase and
    ''' CanOverrideDBSetting.
    ''' </summary>
    Private Const KEY_ATTRIBUTE As String = "key"
    Private Const VALUE_ATTRIBUTE As String = "value"

    ''' <summary>
    ''' The outer key is a scope key, the empty string being the default scope. The inner dictionary
    ''' maps FIX user-property keys to their text values. Within this class, entries are created
    ''' only by SetUserProperty. UserProperties throws for a scope that has never been created, so
    ''' callers test HasFixProperties first.
    ''' </summary>
    Public Shared _userPropertiesFromFix As New Dictionary(Of String, Dictionary(Of String, String))

    ''' <summary>
    ''' In-memory copy of the database settings table, name to stored text. InitializeProperties
    ''' replaces it as a whole. The DataBaseItem setter writes to it and to the database together,
    ''' so the DataBaseItem getter reads only this cache.
    ''' </summary>
    Private Shared _databaseSettings As New Dictionary(Of String, String)

    ' Placeholders (all zero) in the hex form that AESEncrypter reads: the real key and vector
    ' are not part of the source.
    Private Shared aesKey As String = "00000000000000000000000000000000"
    Private Shared aesVector As String = "00000000000000000000000000000000"
    ''' <summary>
    ''' Shared initializers run in textual order, so aesKey and aesVector are assigned before this
    ''' encrypter is built from them. It is created once per process, and later changes to the two
    ''' strings do not reach it.
    ''' </summary>
    Private Shared aesEncrypter As AESEncrypter = New AESEncrypter(aesKey, aesVector)

#End Region

#Region "MultiThreading for collections"

    'collection enumeration is not thread safe , so used this..
    Private Shared _wlItems As ArrayList = New ArrayList(System.Enum.GetNames(GetType(WhiteLabelItem)))
    ''' <summary>
    ''' Names of all WhiteLabelItem and ThemeItem members. SetAttributes tests a key against them
    ''' with Contains before calling Enum.Parse, so attribute names outside both enums are skipped
    ''' without raising an exception.
    ''' </summary>
    Private Shared _tlItems As ArrayList = New ArrayList(System.Enum.GetNames(GetType(ThemeItem)))

#End Region

    ''' <summary>
    ''' Used for every write of a DataBaseItem, for profile switches, and for layout and override
    ''' lookups. It must be assigned before InitializeProperties runs, because the AES migration
    ''' inside it writes settings through this field.
    ''' </summary>
    Public Shared o_dbaccess As DbData.dbAccess

#Region "Basic Property Setting and Initialization"

    ''' <summary>
    ''' Calls Instance first, so the returned table has already been filled by the constructor.
    ''' </summary>
    Public Shared ReadOnly Property PropertyMapping() As Dictionary(Of String, WhiteLabelMapping)
        Get
            Instance()
            Return whitelabelItems
        End Get
    End Property

    ''' <summary>
    ''' Creates the instance on the first call and returns that same object afterwards. Most
    ''' accessors below repeat the same Is Nothing test inline rather than calling this.
    ''' </summary>
    Public Shared Function Instance() As WhiteLabelSupport
        If _instance Is Nothing Then _instance = New WhiteLabelSupport()
        Return _instance
    End Function

    ''' <summary>
    ''' Maps the item name to its FIX key through whitelabelItems, then looks in the scope given by
    ''' key. It returns Nothing when that scope lacks the FIX key. It raises KeyNotFoundException
    ''' when the item is unregistered or the scope has never been created, which is why every caller
    ''' in this class checks HasFixProperties first.
    ''' </summary>
    Public Shared ReadOnly Property UserProperties(ByVal item As String, Optional ByVal key As String = "") As Object
        Get
            Dim fixKey As String = whitelabelItems(item).mapping
            If _userPropertiesFromFix(key).ContainsKey(fixKey) Then
                Return _userPropertiesFromFix(key)(fixKey)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Here item is the FIX key itself, not the item name: UserProperties maps a name to its FIX
    ''' key before looking up, so callers pass whitelabelItems(name).mapping. The scope dictionary
    ''' is created on first use. With sendToFix, the value is also forwarded to the FIX engine
    ''' through UpdateProperty.
    ''' </summary>
    Public Shared Sub SetUserProperty(ByVal item As String, ByVal val As String, ByVal sendToFix As Boolean, Optional ByVal key As String = "")
        If Not _userPropertiesFromFix.ContainsKey(key) Then
            _userPropertiesFromFix(key) = New Dictionary(Of String, String)
        End If
        _userPropertiesFromFix(key)(item) = val
        If sendToFix Then
            QuickFixEngine.GetInstance().UpdateProperty(item, val)
        End If
    End Sub

    ''' <summary>
    ''' The three-argument mapping gives the FIX user-property key, the XML section used when FIX
    ''' has no value, and the default. The one-argument form, used for DataBaseItem members, records
    ''' only the default that WhiteLabelString(DataBaseItem) returns when the database has no row.
    ''' The table is keyed by name text, so a later assignment for the same name replaces an earlier
    ''' one.
    ''' </summary>
    Public Sub New()

        'Note - only include mappings for items that might come from fix - other values are stored in database

        ''Constants used in setting the values
        ''Constant string value means that value is emptystring
        ''value of "" means that non string value doesnot come from fix
        ' Item Name , FIX userproperty key, Default value
        ' If key = "" means that it cannot be driven from FIX user properties
        'user properties
        '#Region "misc items"
        whitelabelItems(WhiteLabelItem.PRICE_HISTORY_USERNAME.ToString()) = New WhiteLabelMapping("VIKING_PRICE_HISTORY_USERNAME", WhitelabelSection.applicationWL.ToString(), "YOUR_PRICE_HISTORY_USERNAME")
        whitelabelItems(WhiteLabelItem.PRICE_HISTORY_PASSWORD.ToString()) = New WhiteLabelMapping("VIKING_PRICE_HISTORY_PASSWORD", WhitelabelSection.applicationWL.ToString(), "YOUR_PRICE_HISTORY_PASSWORD")
        ' Defaults may be numbers or booleans rather than text; readers convert them with CStr,
        ' CInt or CBool. For example, WhiteLabelInteger(MaximumGTD) with no FIX value passes "21"
        ' as the fallback text to ReadSetting and converts the result with CInt.
        whitelabelItems(WhiteLabelItem.MaximumGTD.ToString()) = New WhiteLabelMapping("MAXIMUM_GTD", WhitelabelSection.applicationWL.ToString(), 21)
        whitelabelItems(WhiteLabelItem.VIKING_ENABLE_STOP_TRIGGER_SIDE.ToString()) = New WhiteLabelMapping("VIKING_ENABLE_STOP_TRIGGER_SIDE", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.STOP_ORDERS_TRIGGER_ON_SAME_SIDE.ToString()) = New WhiteLabelMapping("STOP_ORDERS_TRIGGER_ON_SAME_SIDE", WhitelabelSection.applicationWL.ToString(), True)
        ' An empty default cannot be converted by CInt. So WhiteLabelInteger(MinimumTradeSize)
        ' without a FIX value raises inside its Try and returns 0 before the XML is read.
        whitelabelItems(WhiteLabelItem.MinimumTradeSize.ToString()) = New WhiteLabelMapping("VIKING_SYSTEM_MIN_AMOUNT", WhitelabelSection.applicationWL.ToString(), "")
        ' -1 is what reads of MaximumDepthShown fall back to when neither FIX nor the XML supplies
        ' a value; through WhiteLabelUInteger that fallback becomes 0.
        whitelabelItems(WhiteLabelItem.MaximumDepthShown.ToString()) = New WhiteLabelMapping("MAX_DEPTH_SHOWN", WhitelabelSection.applicationWL.ToString(), -1)


        '#Region "Menu Items"
        whitelabelItems(WhiteLabelItem.COMMISSIONS.ToString()) = New WhiteLabelMapping("VIKING_IS_COMMISSIONS_ENABLED", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.METALS.ToString()) = New WhiteLabelMapping("METALS", WhitelabelSection.applicationWL.ToString(), "")
        '#Region "News"
        whitelabelItems(WhiteLabelItem.NEWS_SOURCE.ToString()) = New WhiteLabelMapping("VIKING_NEWS_URL", WhitelabelSection.applicationWL.ToString(), "")

        ' News and calendar sources and credentials come from FIX user properties when present,
        ' otherwise from applicationWL. The empty defaults make an unset value read as an empty
        ' string.
        whitelabelItems(WhiteLabelItem.CalendarSource.ToString()) = New WhiteLabelMapping("VIKING_CALENDAR_URL", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.NEWS_CALENDAR_USERNAME.ToString()) = New WhiteLabelMapping("FX_NEWS_U", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.NEWS_CALENDAR_PASSWORD.ToString()) = New WhiteLabelMapping("FX_NEWS_P", WhitelabelSection.applicationWL.ToString(), "")

        'Instrument menu
        whitelabelItems(WhiteLabelItem.ShowInstrumentGrid.ToString()) = New WhiteLabelMapping("ENABLE_INSTRUMENT_GRID", WhitelabelSection.applicationWL.ToString(), False)
        'protection
        whitelabelItems(WhiteLabelItem.PRICE_HISTORY_URL.ToString()) = New WhiteLabelMapping("VIKING_PRICE_HISTORY_URL", WhitelabelSection.applicationWL.ToString(), "https://pret-dl.currenex.com/pricehistory/service/request")
        ' StopLossSupported, like IS_CLOSE_ALL_POSITIONS_ENABLED below, defaults to True. It reads
        ' as enabled unless a FIX value or the XML turns it off.
        whitelabelItems(WhiteLabelItem.StopLossSupported.ToString()) = New WhiteLabelMapping("VIKING_STOP_LOSS_PRIVILEGE", WhitelabelSection.applicationWL.ToString(), True)
        '#Region "Order Ticket"
        whitelabelItems(WhiteLabelItem.TradeBlockSize.ToString()) = New WhiteLabelMapping("TRADE_BLOCK_SIZE", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.ShowTopOfBookSize.ToString()) = New WhiteLabelMapping("ENABLE_TOB_SIZE", WhitelabelSection.applicationWL.ToString(), True)

        'Trading
        whitelabelItems(WhiteLabelItem.ALLOWTRAILINGSTOP.ToString()) = New WhiteLabelMapping("VIKING_TRAILING_STOP_PRIVILEGE", WhitelabelSection.applicationWL.ToString(), False)

        'reports
        whitelabelItems(WhiteLabelItem.EnableCustomerReport.ToString()) = New WhiteLabelMapping("ENABLE_CUSTOMER_REPORT", WhitelabelSection.applicationWL.ToString(), False)
        ' The report flags all default to False. WhiteLabelBoolean converts FIX text with CBool,
        ' so "True", "False", "1" or "0" are all accepted as values.
        whitelabelItems(WhiteLabelItem.EnableCSRptRolloverInterestField.ToString()) = New WhiteLabelMapping("ENABLE_ROLLOVER_INTEREST", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.EnableCSRptCashInterestField.ToString()) = New WhiteLabelMapping("ENABLE_CASH_INTEREST", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.EnableCSRptMarkToMarketPLField.ToString()) = New WhiteLabelMapping("ENABLE_MARK_TO_MARKET", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.EnableCSRptBeginningEquityField.ToString()) = New WhiteLabelMapping("ENABLE_BEGINNINGEQUITY", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.EnableAccountInfoReport.ToString()) = New WhiteLabelMapping("ENABLE_ACCOUNT_REPORT", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.ENABLE_ORDERHISTORY_REPORT.ToString()) = New WhiteLabelMapping("ENABLE_ORDERHISTORY_REPORT", WhitelabelSection.applicationWL.ToString(), False)

        ' Position Manager
        whitelabelItems(WhiteLabelItem.IS_CLOSE_ALL_POSITIONS_ENABLED.ToString()) = New WhiteLabelMapping("IS_CLOSE_ALL_POSITIONS_ENABLED", WhitelabelSection.applicationWL.ToString(), True)
        ' blotter 
        whitelabelItems(WhiteLabelItem.ENABLE_ALERTS.ToString()) = New WhiteLabelMapping("ENABLE_ALERTS", WhitelabelSection.applicationWL.ToString(), False)

        ' Lot Sizes
        whitelabelItems(WhiteLabelItem.ShowAndEnforceLotSizes.ToString()) = New WhiteLabelMapping("ENABLE_LOTS", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.ENABLE_HOTKEYS.ToString()) = New WhiteLabelMapping("ENABLE_HOTKEYS", WhitelabelSection.applicationWL.ToString(), False)
        '#End Region

        whitelabelItems(WhiteLabelItem.AllowEffectiveStopRate.ToString()) = New WhiteLabelMapping("VIKING_EFFECTIVE_RATE_PRIVILEGE", WhitelabelSection.applicationWL.ToString(), False)

        '#Region "stock quotes"
        whitelabelItems(WhiteLabelItem.ENABLE_STOCK_QUOTES.ToString()) = New WhiteLabelMapping("ENABLE_STOCK_QUOTES", WhitelabelSection.applicationWL.ToString(), False)
        '#End Region

        'PROPERTIES FROM DATABASE

        '#Region "MM allocation"
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_SET.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_SET", WhitelabelSection.applicationWL.ToString(), "")
        ' The numbered MM sets, types and lot sizes use their own names as FIX keys. The lot size
        ' defaults are held as text, such as "5000" or "10", for the string and integer readers to
        ' convert.
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_SET_1.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_SET_1", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_SET_2.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_SET_2", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_SET_3.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_SET_3", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MM_ACTIVE_ALLOCATION.ToString()) = New WhiteLabelMapping("MM_ACTIVE_ALLOCATION", WhitelabelSection.applicationWL.ToString(), "Default")
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_TYPE.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_TYPE", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_TYPE_1.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_TYPE_1", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_TYPE_2.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_TYPE_2", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_TYPE_3.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_TYPE_3", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE.ToString()) = New WhiteLabelMapping("MM_LOTSIZE", WhitelabelSection.applicationWL.ToString(), "5000")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE1.ToString()) = New WhiteLabelMapping("MM_LOTSIZE1", WhitelabelSection.applicationWL.ToString(), "5000")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE2.ToString()) = New WhiteLabelMapping("MM_LOTSIZE2", WhitelabelSection.applicationWL.ToString(), "5000")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE3.ToString()) = New WhiteLabelMapping("MM_LOTSIZE3", WhitelabelSection.applicationWL.ToString(), "5000")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE_AU.ToString()) = New WhiteLabelMapping("MM_LOTSIZE_AU", WhitelabelSection.applicationWL.ToString(), "10")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE_AU1.ToString()) = New WhiteLabelMapping("MM_LOTSIZE_AU1", WhitelabelSection.applicationWL.ToString(), "10")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE_AU2.ToString()) = New WhiteLabelMapping("MM_LOTSIZE_AU2", WhitelabelSection.applicationWL.ToString(), "10")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE_AU3.ToString()) = New WhiteLabelMapping("MM_LOTSIZE_AU3", WhitelabelSection.applicationWL.ToString(), "10")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE_AG.ToString()) = New WhiteLabelMapping("MM_LOTSIZE_AG", WhitelabelSection.applicationWL.ToString(), "5000")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE_AG1.ToString()) = New WhiteLabelMapping("MM_LOTSIZE_AG1", WhitelabelSection.applicationWL.ToString(), "10")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE_AG2.ToString()) = New WhiteLabelMapping("MM_LOTSIZE_AG2", WhitelabelSection.applicationWL.ToString(), "10")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE_AG3.ToString()) = New WhiteLabelMapping("MM_LOTSIZE_AG3", WhitelabelSection.applicationWL.ToString(), "10")
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_SET_PAMM_MANUAL_ENTER.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_SET_PAMM_MANUAL_ENTER", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_SET_LAMM_MANUAL_ENTER.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_SET_LAMM_MANUAL_ENTER", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_TYPE_PAMM_MANUAL_ENTER.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_TYPE_PAMM_MANUAL_ENTER", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_TYPE_LAMM_MANUAL_ENTER.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_TYPE_LAMM_MANUAL_ENTER", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE_MANUAL_ENTER.ToString()) = New WhiteLabelMapping("MM_LOTSIZE_MANUAL_ENTER", WhitelabelSection.applicationWL.ToString(), "5000")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE_AG_MANUAL_ENTER.ToString()) = New WhiteLabelMapping("MM_LOTSIZE_AG_MANUAL_ENTER", WhitelabelSection.applicationWL.ToString(), "10")
        whitelabelItems(WhiteLabelItem.MM_LOTSIZE_AU_MANUAL_ENTER.ToString()) = New WhiteLabelMapping("MM_LOTSIZE_AU_MANUAL_ENTER", WhitelabelSection.applicationWL.ToString(), "10")
        whitelabelItems(WhiteLabelItem.MM_ACTIVE_ONECLICKSETTING.ToString()) = New WhiteLabelMapping("MM_ACTIVE_ONECLICKSETTING", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.ENABLE_USD_EQUIVALENT_WARNING.ToString()) = New WhiteLabelMapping("IS_USD_EQUIVALENT", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.ENABLE_MARKET_SLIPPAGE.ToString()) = New WhiteLabelMapping("ENABLE_MARKET_SLIPPAGE", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.IS_VIRTUAL_HOME_ENABLED.ToString()) = New WhiteLabelMapping("IS_VIRTUAL_HOME_ENABLED", WhitelabelSection.applicationWL.ToString(), False)

        'Settings with items (aes key/vector) managed through the application 
        whitelabelItems(WhiteLabelItem.MM_ALLOCATION_SET.ToString()) = New WhiteLabelMapping("MM_ALLOCATION_SET", WhitelabelSection.applicationWL.ToString(), "")
        ' AES_KEY and AES_VECTOR use their own names as FIX keys, so a FIX user property of
        ' exactly that name takes precedence over the XML value.
        whitelabelItems(WhiteLabelItem.AES_KEY.ToString()) = New WhiteLabelMapping(WhiteLabelItem.AES_KEY.ToString(), WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.AES_VECTOR.ToString()) = New WhiteLabelMapping(WhiteLabelItem.AES_VECTOR.ToString(), WhitelabelSection.applicationWL.ToString(), "")

        ''#Region "Theme rights"
        whitelabelItems(WhiteLabelItem.PERMISSIONED_TO_CHANGE_INSTRUMENTS.ToString()) = New WhiteLabelMapping("CHANGE_INSTRUMENTS_PRIVILEGE", WhitelabelSection.applicationWL.ToString, False)
        whitelabelItems(WhiteLabelItem.PERMISSIONED_TO_CHANGE_CHART.ToString()) = New WhiteLabelMapping("CHANGE_CHART_PRIVILEGE", WhitelabelSection.applicationWL.ToString, False)
        whitelabelItems(WhiteLabelItem.PERMISSIONED_TO_CHANGE_BLOTTER.ToString()) = New WhiteLabelMapping("CHANGE_BLOTTER_PRIVILEGE", WhitelabelSection.applicationWL.ToString, False)
        whitelabelItems(WhiteLabelItem.CHANGE_APPLICATION_PRIVILEGE.ToString()) = New WhiteLabelMapping("CHANGE_APPLICATION_PRIVILEGE", WhitelabelSection.applicationWL.ToString, False)
        whitelabelItems(WhiteLabelItem.PERMISSIONED_TO_CHANGE_THEME.ToString()) = New WhiteLabelMapping("CHANGE_THEME_PRIVILEGE", WhitelabelSection.applicationWL.ToString, False)
        whitelabelItems(WhiteLabelItem.PERMISSIONED_FOR_EXTENDED_EXPIRETYPES.ToString()) = New WhiteLabelMapping("EXTENDED_EXPIRETYPES_PRIVILEGE", WhitelabelSection.applicationWL.ToString, False)
        'Partial Fills
        whitelabelItems(WhiteLabelItem.IS_PARTIAL_FILL_ENABLED.ToString()) = New WhiteLabelMapping("IS_PARTIAL_FILL_ENABLED", WhitelabelSection.applicationWL.ToString, True)
        whitelabelItems(WhiteLabelItem.PERMISSIONED_TO_CHANGE_PARTIAL_FILL_OPTIONS.ToString()) = New WhiteLabelMapping("PERMISSIONED_TO_CHANGE_PARTIAL_FILL_OPTIONS", WhitelabelSection.applicationWL.ToString, True)
        whitelabelItems(WhiteLabelItem.LARGE_ORDER_TRADING_MODE.ToString()) = New WhiteLabelMapping("ENABLE_LARGE_SIZE_ORDERS", WhitelabelSection.applicationWL.ToString, False)

        whitelabelItems(WhiteLabelItem.USE_TRADEDOWNLOAD_NY.ToString()) = New WhiteLabelMapping("USE_TRADEDOWNLOAD_NY", WhitelabelSection.applicationWL.ToString, False)

        ' Languages
        whitelabelItems(WhiteLabelItem.SUPPORTED_LANGUAGES.ToString()) = New WhiteLabelMapping("SUPPORTED_LANGUAGES", WhitelabelSection.applicationWL.ToString, "")
        whitelabelItems(WhiteLabelItem.LANGUAGE_MAPPING.ToString()) = New WhiteLabelMapping("LANGUAGE_MAPPING", WhitelabelSection.applicationWL.ToString, "")

        'News
        whitelabelItems(WhiteLabelItem.NewsHoursToKeep.ToString()) = New WhiteLabelMapping(WhiteLabelItem.NewsHoursToKeep.ToString(), WhitelabelSection.applicationWL.ToString, CInt(48))
        '#Region "Stocks Vals"
        whitelabelItems(WhiteLabelItem.Stocks.ToString()) = New WhiteLabelMapping("STOCKS", WhitelabelSection.applicationWL.ToString, "")

        'Security
        whitelabelItems(WhiteLabelItem.ALLOW_CHANGE_PASSWORD.ToString()) = New WhiteLabelMapping("ALLOW_CHANGE_PASSWORD", WhitelabelSection.applicationWL.ToString, False)

        ' DataBase Values
        'Application Size / position of app when closed..
        whitelabelItems(DataBaseItem.ApplicationSize.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.CURRENT_LAYOUT.ToString()) = New WhiteLabelMapping(String.Empty)
        whitelabelItems(DataBaseItem.ECOCALINNEWS.ToString()) = New WhiteLabelMapping(False)
        ' USING_MARGIN is a DataBaseItem but is also registered with a FIX key and section.
        ' WhiteLabelString(DataBaseItem) still reads only the database cache, then this default of
        ' True.
        whitelabelItems(DataBaseItem.USING_MARGIN.ToString()) = New WhiteLabelMapping("VIKING_IS_MARGIN_RETAIL_ENABLED", WhitelabelSection.applicationWL.ToString(), True)

        ' cash setting
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_SIZE.ToString()) = New WhiteLabelMapping("")
        ' retail settings currency bloc
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_SIZE_AU.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_SIZE_AG.ToString()) = New WhiteLabelMapping("")
        ' Cash Setting team
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_AMOUNT1.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_AMOUNT2.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_AMOUNT3.ToString()) = New WhiteLabelMapping("")
        ' retail settings currency bloc
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_AMOUNT1_AU.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_AMOUNT2_AU.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_AMOUNT3_AU.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_AMOUNT1_AG.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_AMOUNT2_AG.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.DEFAULT_TRADE_AMOUNT3_AG.ToString()) = New WhiteLabelMapping("")

        whitelabelItems(DataBaseItem.USE_FIX42.ToString()) = New WhiteLabelMapping(False)
        whitelabelItems(DataBaseItem.EnableQuickFixLogging.ToString()) = New WhiteLabelMapping(False)

        whitelabelItems(DataBaseItem.DefaultTriggerSideBuy.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.DefaultTriggerSideSell.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.ClearDisplayAtRollover.ToString()) = New WhiteLabelMapping(False)
        whitelabelItems(DataBaseItem.MaxSlippageChecked.ToString()) = New WhiteLabelMapping(False)

        whitelabelItems(DataBaseItem.TRADEMODE.ToString()) = New WhiteLabelMapping(CInt(2)) 'slider is 3
        whitelabelItems(DataBaseItem.ONECLICKCLOSE.ToString()) = New WhiteLabelMapping(False)

        whitelabelItems(DataBaseItem.DEFAULT_EXPIRATION.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.ALLOW_PARTIAL_FILLS.ToString()) = New WhiteLabelMapping(False) 'DEFAULT_PARTIALFILLS_ENABLED
        whitelabelItems(DataBaseItem.DEFAULT_EXPIRATION_SECONDS.ToString()) = New WhiteLabelMapping(CInt(0))
        ' Database defaults are returned as text. So WhiteLabelBoolean(DataBaseItem) converts
        ' "False" back with CBool, and WhiteLabelInteger converts "0" or "1" with CInt.
        whitelabelItems(DataBaseItem.CURRENCY_DISPLAY_SIZE.ToString()) = New WhiteLabelMapping("SMALL")
        whitelabelItems(DataBaseItem.CHART_OBJECTS_TO_DISPLAY.ToString()) = New WhiteLabelMapping(CInt(0))
        whitelabelItems(DataBaseItem.LANGUAGE.ToString()) = New WhiteLabelMapping("")

        ' reporting
        whitelabelItems(DataBaseItem.LAYOUTS_LOCKED.ToString()) = New WhiteLabelMapping(False)
        ' CStr passes a Nothing default through as Nothing, so WhiteLabelString(DataBaseItem)
        ' returns Nothing for this item until a directory has been stored.
        whitelabelItems(DataBaseItem.LAST_GROUPS_DIRECTORY_CHOSEN.ToString()) = New WhiteLabelMapping(Nothing)

        whitelabelItems(DataBaseItem.FIX_STACK.ToString()) = New WhiteLabelMapping("")

        ' reporting
        whitelabelItems(DataBaseItem.MARGIN_SERVER.ToString()) = New WhiteLabelMapping("")
        'Proxy Information
        whitelabelItems(DataBaseItem.MARGIN_SERVER_PROXY.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.PROXYUSER.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.PROXYPASSWORD.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.USE_PROXY_SERVER.ToString()) = New WhiteLabelMapping(False)

        ' save in db
        whitelabelItems(DataBaseItem.NOTIFY_FOR.ToString()) = New WhiteLabelMapping(CInt(0))
        whitelabelItems(DataBaseItem.STREAM_ID.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.STREAM_PORT.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.TARGET_COMP_ID.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.NOTIFY_DO_NOT_AUTO_CLOSE.ToString()) = New WhiteLabelMapping(False)
        whitelabelItems(DataBaseItem.NOTIFICATION_INTERVAL.ToString()) = New WhiteLabelMapping(CInt(5))
        whitelabelItems(DataBaseItem.SOUND.ToString()) = New WhiteLabelMapping(False)

        whitelabelItems(DataBaseItem.SLIPPAGE.ToString()) = New WhiteLabelMapping(CInt(0))
        whitelabelItems(DataBaseItem.TrailBy.ToString()) = New WhiteLabelMapping(CInt(0))
        whitelabelItems(DataBaseItem.SSLCertificateID.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.POSITION_GROUPBY.ToString()) = New WhiteLabelMapping(CInt(1))
        whitelabelItems(DataBaseItem.PROTECT_RELATIVE_TO_MARKET.ToString()) = New WhiteLabelMapping(False)

        ' THEME defaults to "Default" and Location to "Americas" until the user stores a value.
        whitelabelItems(DataBaseItem.THEME.ToString()) = New WhiteLabelMapping("Default")
        whitelabelItems(DataBaseItem.TRIED_FOR_UPDATE.ToString()) = New WhiteLabelMapping(False)

        whitelabelItems(DataBaseItem.CONVERTED_AMOUNT_TO_LOTS.ToString()) = New WhiteLabelMapping(False)
        whitelabelItems(DataBaseItem.KEYBOARDTRADING_ENABLED.ToString()) = New WhiteLabelMapping(False)
        whitelabelItems(DataBaseItem.KEYBOARDTRADING_MAPPING.ToString()) = New WhiteLabelMapping("")

        'none of these exists in format 3 years ago
        whitelabelItems(DataBaseItem.MARKET_SLIPPAGE_CHECKED.ToString()) = New WhiteLabelMapping(False)
        whitelabelItems(DataBaseItem.MARKET_SLIPPAGE_DEFAULT_AMOUNT.ToString()) = New WhiteLabelMapping(CInt(3))
        whitelabelItems(DataBaseItem.MARKET_SLIPPAGE_GTS.ToString()) = New WhiteLabelMapping(CInt(5))

        whitelabelItems(DataBaseItem.TAKELOSS_PIPS.ToString()) = New WhiteLabelMapping(CInt(10))
        whitelabelItems(DataBaseItem.TAKEPROFIT_PIPS.ToString()) = New WhiteLabelMapping(CInt(10))

        'QA
        whitelabelItems(DataBaseItem.useQAResource.ToString()) = New WhiteLabelMapping(False)
        whitelabelItems(DataBaseItem.qaResource.ToString()) = New WhiteLabelMapping("")
        ' Country
        whitelabelItems(DataBaseItem.Location.ToString()) = New WhiteLabelMapping("Americas")

        ' Map info from DB in the MARGIN tab
        whitelabelItems(DataBaseItem.DEFAULT_DISCRETIONARY_PIPS.ToString()) = New WhiteLabelMapping(CDbl(0))

        'AUTO PROTECT
        whitelabelItems(DataBaseItem.AUTO_PROTECT_CONFIGS.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.AUTO_PROTECT_IS_ENABLED.ToString()) = New WhiteLabelMapping(True)
        whitelabelItems(DataBaseItem.AUTO_PROTECT_IS_TAKE_PROFIT_ENABLED.ToString()) = New WhiteLabelMapping(True)
        whitelabelItems(DataBaseItem.AUTO_PROTECT_IS_STOP_LOSS_ENABLED.ToString()) = New WhiteLabelMapping(True)

        'AES DB Migration
        whitelabelItems(DataBaseItem.DES_AES_MIGRATION_COMPLETED.ToString()) = New WhiteLabelMapping(False)

        ' Items the other parts store: None names no setting; the rest keep the defaults their readers expect
        whitelabelItems(DataBaseItem.None.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.Company_Id.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.IB_NoLimitOrdersFromIB.ToString()) = New WhiteLabelMapping(False)
        whitelabelItems(DataBaseItem.SAVED_LATEST_ORDER_TICKET_DIR.ToString()) = New WhiteLabelMapping(Nothing)
        whitelabelItems(DataBaseItem.ShowOneClickEnabled.ToString()) = New WhiteLabelMapping(True)
        whitelabelItems(DataBaseItem.TradePanesShowTickets.ToString()) = New WhiteLabelMapping(False)
        whitelabelItems(DataBaseItem.BINGOJOBSCRIPTSPATH.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(DataBaseItem.BINGOJOBLOGSPATH.ToString()) = New WhiteLabelMapping("")

        'Props for Fetching custstatfooter strings from the theme.xml file . 
        'These props are later used for calling the WhiteLabelString function.
        whitelabelItems(CustStatFooterSection.enUS.ToString()) = New WhiteLabelMapping(CustStatFooterSection.enUS.ToString(), WhitelabelSection.custStatFooterWL.ToString(), "")
        whitelabelItems(CustStatFooterSection.jaJP.ToString()) = New WhiteLabelMapping(CustStatFooterSection.jaJP.ToString(), WhitelabelSection.custStatFooterWL.ToString(), "")

        ' For these items the section argument is the item name rather than a WhitelabelSection.
        ' Accessors that use GetSection therefore read and write an XML element named after the
        ' item itself.
        whitelabelItems(WhiteLabelItem.VIKING_IS_HELP_ENABLED.ToString()) = New WhiteLabelMapping(WhiteLabelItem.VIKING_IS_HELP_ENABLED.ToString(), WhiteLabelItem.VIKING_IS_HELP_ENABLED.ToString(), "")
        whitelabelItems(WhiteLabelItem.VIKING_HELP_URL.ToString()) = New WhiteLabelMapping(WhiteLabelItem.VIKING_HELP_URL.ToString(), WhiteLabelItem.VIKING_HELP_URL.ToString(), "")
        whitelabelItems(WhiteLabelItem.ENABLE_DISCRETIONARY_ORDERS.ToString()) = New WhiteLabelMapping(WhiteLabelItem.ENABLE_DISCRETIONARY_ORDERS.ToString(), WhitelabelSection.applicationWL.ToString(), True)
        whitelabelItems(WhiteLabelItem.ENABLE_MARKET_OCO.ToString()) = New WhiteLabelMapping(WhiteLabelItem.ENABLE_MARKET_OCO.ToString(), WhitelabelSection.applicationWL.ToString(), True)
        ' HUB_AGREEMENT_URL defaults to a blank page. CALENDAR_NEWS_POLLING_INTERVAL defaults to
        ' "30000", stored as text that CInt in WhiteLabelInteger converts to 30000.
        whitelabelItems(WhiteLabelItem.HUB_AGREEMENT_URL.ToString()) = New WhiteLabelMapping(WhiteLabelItem.HUB_AGREEMENT_URL.ToString(), WhiteLabelItem.HUB_AGREEMENT_URL.ToString(), "about:blank")
        whitelabelItems(WhiteLabelItem.CALENDAR_NEWS_POLLING_INTERVAL.ToString()) = New WhiteLabelMapping(WhiteLabelItem.CALENDAR_NEWS_POLLING_INTERVAL.ToString(), WhiteLabelItem.CALENDAR_NEWS_POLLING_INTERVAL.ToString(), "30000")
        ' This flag is driven by a FIX key with a different name, AUTO_PROTECT_ORDERS_ENABLED. It
        ' defaults to False, although the auto-protect database flags above default to True.
        whitelabelItems(WhiteLabelItem.PERMISSIONED_TO_USE_AUTO_PROTECT.ToString()) = New WhiteLabelMapping("AUTO_PROTECT_ORDERS_ENABLED", WhitelabelSection.applicationWL.ToString(), False)

        ' Items the other parts read; each uses its own name as FIX key and sits in the section its readers name
        whitelabelItems(WhiteLabelItem.AddUIPanel.ToString()) = New WhiteLabelMapping("AddUIPanel", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.BingoJobScriptsPath.ToString()) = New WhiteLabelMapping("BingoJobScriptsPath", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.BingoJobLogsPath.ToString()) = New WhiteLabelMapping("BingoJobLogsPath", WhitelabelSection.applicationWL.ToString(), "")
        For Each lotSizeMinimum As WhiteLabelItem In {WhiteLabelItem.ProChart_LotSizeCurrency_Minimum, WhiteLabelItem.ProChart_LotSizeXAG_Minimum, WhiteLabelItem.ProChart_LotSizeAU_Minimum,
                                                     WhiteLabelItem.CloseOrder_LotSizeCurrency_Minimum, WhiteLabelItem.CloseOrder_LotSizeXAG_Minimum, WhiteLabelItem.CloseOrder_LotSizeAU_Minimum,
                                                     WhiteLabelItem.Order_TypesListOrderTypes_LotSizeCurrency_Minimum, WhiteLabelItem.Order_TypesListOrderTypes_LotSizeXAG_Minimum, WhiteLabelItem.Order_TypesListOrderTypes_LotSizeAU_Minimum,
                                                     WhiteLabelItem.Order_MultipleOrderSize_LotSizeCurrency_Minimum, WhiteLabelItem.Order_MultipleOrderSize_LotSizeXAG_Minimum, WhiteLabelItem.Order_MultipleOrderSize_LotSizeAU_Minimum}
            whitelabelItems(lotSizeMinimum.ToString()) = New WhiteLabelMapping(lotSizeMinimum.ToString(), WhitelabelSection.applicationWL.ToString(), "")
        Next
        whitelabelItems(WhiteLabelItem.ConditionalTouchOrderTakeProfitStopLoss.ToString()) = New WhiteLabelMapping("ConditionalTouchOrderTakeProfitStopLoss", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.CopyrightUrl.ToString()) = New WhiteLabelMapping("CopyrightUrl", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.EnableProtectionDialogue.ToString()) = New WhiteLabelMapping("EnableProtectionDialogue", WhitelabelSection.ButtonBar.ToString(), True)
        whitelabelItems(WhiteLabelItem.FalbackPAMMAllocModel.ToString()) = New WhiteLabelMapping("FalbackPAMMAllocModel", WhitelabelSection.Modules.ToString(), "")
        whitelabelItems(WhiteLabelItem.FallbackAllocationTab.ToString()) = New WhiteLabelMapping("FallbackAllocationTab", WhitelabelSection.Modules.ToString(), "")
        whitelabelItems(WhiteLabelItem.IsSlippageAllowed.ToString()) = New WhiteLabelMapping("IsSlippageAllowed", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.IsSwapSideAllowed.ToString()) = New WhiteLabelMapping("IsSwapSideAllowed", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.IsTriggerSideWithCardinalAffectByDefault.ToString()) = New WhiteLabelMapping("IsTriggerSideWithCardinalAffectByDefault", WhitelabelSection.Trading.ToString(), True)
        whitelabelItems(WhiteLabelItem.LocalisationSupport.ToString()) = New WhiteLabelMapping("LocalisationSupport", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.minimumamounts.ToString()) = New WhiteLabelMapping("minimumamounts", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.MMDefaultAllocationGroup.ToString()) = New WhiteLabelMapping("MMDefaultAllocationGroup", WhitelabelSection.Ticket.ToString(), "")
        whitelabelItems(WhiteLabelItem.MovableOrderTable.ToString()) = New WhiteLabelMapping("MovableOrderTable", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.OneClickAllocationGroupName.ToString()) = New WhiteLabelMapping("OneClickAllocationGroupName", WhitelabelSection.applicationWL.ToString(), "")
        whitelabelItems(WhiteLabelItem.SHOW_SINGLE_CURRENCY.ToString()) = New WhiteLabelMapping("SHOW_SINGLE_CURRENCY", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.ShowAllPartialFillOptions.ToString()) = New WhiteLabelMapping("ShowAllPartialFillOptions", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.ShowYesPartialFillOptionOnly.ToString()) = New WhiteLabelMapping("ShowYesPartialFillOptionOnly", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.ShowNoPartialFillOptionOnly.ToString()) = New WhiteLabelMapping("ShowNoPartialFillOptionOnly", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.SortFullBookByAmount.ToString()) = New WhiteLabelMapping("SortFullBookByAmount", WhitelabelSection.applicationWL.ToString(), False)
        whitelabelItems(WhiteLabelItem.TradeTicketPopup.ToString()) = New WhiteLabelMapping("TradeTicketPopup", WhitelabelSection.Ticket.ToString(), False)
        whitelabelItems(WhiteLabelItem.VIKING_LINKS_SHOW.ToString()) = New WhiteLabelMapping("VIKING_LINKS_SHOW", WhitelabelSection.METAQUOTES.ToString(), False)
        ' Theme items whose default the start looks up through PropertyMapping
        whitelabelItems(ThemeItem.RESOURCE_NAME.ToString()) = New WhiteLabelMapping("")
        whitelabelItems(ThemeItem.UseNickNameLogin.ToString()) = New WhiteLabelMapping(False)

        ' The handlers are Shared and act on the shared state. ProfileChanging closes the current
        ' database before the storage location moves; ProfileChanged reopens the database and
        ' reloads state afterwards.
        AddHandler LocalStorageService.Instance.ProfileChanging, AddressOf LocalUserProfileChanging
        AddHandler LocalStorageService.Instance.ProfileChanged, AddressOf LocalUserProfileChanged
    End Sub

    ''' <summary>
    ''' Must run before the profile's storage changes, so that the connection to the old database
    ''' file is released.
    ''' </summary>
    Public Shared Sub LocalUserProfileChanging()
        o_dbaccess.CloseConnection()
    End Sub


    ''' <summary>
    ''' The order matters. The connection is first pointed at the new profile's database.
    ''' InitializeProperties then reloads the cache and runs the migration, and the theme file is
    ''' reloaded through Configuration. Clearing _themeFileDownloaded makes the next
    ''' DownloadThemeFile call fetch again, even for the same resource.
    ''' </summary>
    Public Shared Sub LocalUserProfileChanged()
        o_dbaccess.SwitchToNewDatabase(LocalStorageService.Instance.DatabasePath)
        InitializeProperties()
        Configuration.ReloadThemeFile()
        _themeFileDownloaded = False
    End Sub
#End Region

#Region "WLITEMS"

    ''' <summary>
    ''' Snapshot of the user's theme file, taken by RetrieveUserThemeSettings and merged into the
    ''' downloaded file by ApplyUserThemeSettings. It is Nothing until the first snapshot.
    ''' </summary>
    Private Shared _userThemeSettings As Utilities.Themes.UserThemeSettingCollection
    ''' <summary>
    ''' Cache filled by the Palette getter. It is set to Nothing when the theme name changes or a
    ''' theme file is downloaded, so the next read rebuilds it.
    ''' </summary>
    Private Shared _palette As Nevron.UI.WinForm.Controls.NUIPalette
    ''' <summary>
    ''' Theme name passed to Configuration for every ThemeItem read and write.
    ''' </summary>
    Private Shared _themeName As String

    Public Shared Event ThemeChangedEvent()

    ''' <summary>
    ''' The cached palette is dropped before the event is raised, so handlers that read Palette get
    ''' one built from the new theme.
    ''' </summary>
    Public Shared Property ThemeName() As String
        Get
            Return _themeName
        End Get
        Set(ByVal value As String)
            _palette = Nothing
            _themeName = value
            RaiseEvent ThemeChangedEvent()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' When non-empty, the HubName getter copies this value into _hubName, so WLConfigLocation and
    ''' every download use this hub. The copy remains in _hubName even if this field is cleared
    ''' later.
    ''' </summary>
    Public Shared QAOverideHub As String

    Private Shared _hubName As String
    ''' <summary>
    ''' DownloadThemeFile writes _hubName directly, but reads go through this getter. So a QA
    ''' override replaces the resource name that was passed to the download.
    ''' </summary>
    Public Shared Property HubName() As String
        Get
            If Not String.IsNullOrEmpty(QAOverideHub) Then
                _hubName = QAOverideHub
            End If
            Return _hubName
        End Get
        Set(ByVal value As String)
            _hubName = value
        End Set
    End Property

    ''' <summary>
    ''' The trailing slash makes the hub a folder: New Uri(WLConfigLocation, "theme.xml") resolves
    ''' to the hub name followed by /theme.xml under the configured base. Without the slash, a
    ''' relative name would replace the hub segment instead of going inside it.
    ''' </summary>
    Public Shared ReadOnly Property WLConfigLocation() As Uri
        Get
            Return New Uri(ConfigurationService.Instance.WhiteLabelConfigurationUrl, (HubName) & "/")
        End Get
    End Property

#Region "Properties From PassWord Reminder"
    ''' <summary>
    ''' retrieves whitelabel values that can be extracted using a strong as a bytearray
    ''' </summary>
    ''' <param name="whiteLabelSetting"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property WhiteLabelByteArray(ByVal whiteLabelSetting As WhiteLabelItem) As Byte()
        Get
            Dim defaultValue As String = CStr(whitelabelItems(whiteLabelSetting.ToString).defaultvalue)

            ' In Visual Basic a Nothing string compares equal to "", so this turns a Nothing
            ' default into String.Empty before it reaches ReadSetting.
            If defaultValue = "" Then defaultValue = String.Empty

            Dim encoder As UTF8Encoding = New UTF8Encoding
            ' FIX text containing commas is taken as a list of decimal byte values; for example,
            ' "10,20,30" gives {10, 20, 30}. Any other text is returned as its UTF-8 bytes. A list
            ' element that is not a number, or lies outside 0 to 255, makes CByte raise an
            ' exception.
            If HasFixProperties(whiteLabelSetting.ToString) Then
                Dim val As String = CStr(UserProperties(whiteLabelSetting.ToString, ""))
                ' The array is first sized from the text length. ReDim Preserve then shrinks it to
                ' one slot per list element, and the non-list branch replaces it entirely.
                Dim arrayBytes(val.Length) As Byte

                If val.Contains(",") Then
                    Dim idx As Integer = 0
                    Dim stringArray As String() = val.Split(","c)
                    ReDim Preserve arrayBytes(stringArray.Length - 1)
                    For Each s As String In stringArray
                        arrayBytes(idx) = CByte(s)
                        idx = idx + 1
                    Next
                Else
                    arrayBytes = encoder.GetBytes(val)
                End If

                Return arrayBytes
            Else
                ' Without a FIX value, the setting is read from its registered section outside any
                ' theme and returned as UTF-8 bytes.
                Return encoder.GetBytes(Configuration.ReadSetting(GetSection(whiteLabelSetting), whiteLabelSetting.ToString, defaultValue, String.Empty))
            End If
        End Get
        Set(ByVal value As Byte())
            ' The setter always stores the bytes decoded as UTF-8 text, never as a comma list.
            ' With a FIX value present, the text goes to the FIX key and is sent to the engine;
            ' otherwise it goes to the XML section.
            Dim encoder As UTF8Encoding = New UTF8Encoding
            If HasFixProperties(whiteLabelSetting.ToString) Then
                SetUserProperty(DirectCast(whitelabelItems(whiteLabelSetting.ToString), WhiteLabelMapping).mapping, encoder.GetString(value), True)
            Else
                Configuration.WriteSetting(GetSection(whiteLabelSetting), whiteLabelSetting.ToString, encoder.GetString(value), String.Empty, "")
            End If
        End Set
    End Property
#End Region

#Region "DataBase handling of initialization"

    ''' <summary>
    ''' retrieves whitelabel values that can be substituted directly into the controls
    ''' </summary>
    ''' <param name="whiteLabelSetting"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Property WhiteLabelString(ByVal whiteLabelSetting As String,
                                          ByVal section As String,
                                          ByVal theme As String,
                                          Optional ByVal defaultValue As String = "",
                                          Optional ByVal key As String = "") As String
        Get
            ' FIX user properties are consulted only when theme is empty. So a ThemeItem read with
            ' a non-empty ThemeName always goes to the XML.
            If defaultValue = "" Then defaultValue = String.Empty
            If String.IsNullOrEmpty(theme) AndAlso HasFixProperties(whiteLabelSetting, key) Then
                Return CStr(UserProperties(whiteLabelSetting, key))
            Else
                Return Configuration.ReadSetting(section, whiteLabelSetting, defaultValue, theme)
            End If
        End Get
        Set(ByVal value As String)
            ' The FIX test here always uses the default scope, while the value is stored under
            ' key. A setting with no FIX value is written to the XML section under the given
            ' theme.
            If String.IsNullOrEmpty(theme) AndAlso HasFixProperties(whiteLabelSetting, "") Then 'handle only user settings here
                SetUserProperty(DirectCast(whitelabelItems(whiteLabelSetting.ToString), WhiteLabelMapping).mapping, value, True, key)
            Else
                'defaultValue put in , also datagrid and other elements cannot handle
                'null values
                Configuration.WriteSetting(section, whiteLabelSetting, value, theme, String.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the section recorded at registration. An unregistered item raises
    ''' KeyNotFoundException.
    ''' </summary>
    Private Shared Function GetSection(ByVal item As WhiteLabelItem) As String
        Return whitelabelItems(item.ToString).section.ToString()
    End Function

    ''' <summary>
    ''' Converts the stored or default text with CInt, so NOTIFICATION_INTERVAL without a row gives
    ''' 5. Text that is not a number raises InvalidCastException, which this overload does not
    ''' catch.
    ''' </summary>
    Public Shared Property WhiteLabelInteger(ByVal setting As dataBaseItem) As Integer
        Get
            Return CInt(WhiteLabelString(setting))
        End Get
        Set(ByVal value As Integer)
            WhiteLabelString(setting) = value.ToString
        End Set
    End Property

    ''' <summary>
    ''' Same path as WhiteLabelInteger, except that CUInt raises OverflowException for negative text
    ''' such as "-1".
    ''' </summary>
    Public Shared Property WhiteLabelUInteger(ByVal setting As dataBaseItem) As UInteger
        Get
            Return CUInt(WhiteLabelString(setting))
        End Get
        Set(ByVal value As UInteger)
            WhiteLabelString(setting) = value.ToString
        End Set
    End Property

    ''' <summary>
    ''' CBool accepts "True" and "False" in any letter case, and numeric text, where "0" is False
    ''' and any other number is True. Empty text raises InvalidCastException.
    ''' </summary>
    Public Shared Property WhiteLabelBoolean(ByVal setting As DataBaseItem) As Boolean
        Get
            Return CBool(WhiteLabelString(setting))
        End Get
        Set(ByVal value As Boolean)
            WhiteLabelString(setting) = value.ToString
        End Set
    End Property


    ''' <summary>
    ''' Every database row is loaded into _databaseSettings before the migration, because
    ''' MigrateAllEncryptedDbSettingsToAes reads its completion flag and the encrypted values from
    ''' that cache. ToDictionary raises ArgumentException if two rows share a name. Migration errors
    ''' are shown in a message box and not rethrown, so startup continues.
    ''' </summary>
    Public Shared Sub InitializeProperties()
        Dim all_settings = DbData.dbAccess.GetInstance().GetAllSettings()
        _databaseSettings = all_settings.ToDictionary(Function(v) v.name,
                                              Function(w) w.value)

        'Migrate all triple DES encrypted settings to AES
        Try
            MigrateAllEncryptedDbSettingsToAes()
        Catch ex As Exception
            MessageBox.Show(My.Resources.desMigrationFailure, My.Resources.defaulterrortitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once per database. The completion flag is written even when some settings failed, so
    ''' failures are not retried, and the exception raised afterwards reaches only the message box
    ''' in InitializeProperties. The backup copy is deleted only when every setting migrated; after
    ''' an error it stays on disk.
    ''' </summary>
    Private Shared Sub MigrateAllEncryptedDbSettingsToAes()
        'If migration has been performed before, simply exit
        If (WhiteLabelBoolean(DataBaseItem.DES_AES_MIGRATION_COMPLETED)) Then
            Return
        Else
            BackupDbForAesMigration()
        End If
        ' Only these six rows are rewritten; every other setting is left as stored.
        Dim settingsToMigrate As List(Of DataBaseItem) = New List(Of DataBaseItem)
        settingsToMigrate.Add(DataBaseItem.MARGIN_SERVER_PROXY)
        settingsToMigrate.Add(DataBaseItem.PROXYUSER)
        settingsToMigrate.Add(DataBaseItem.PROXYPASSWORD)
        settingsToMigrate.Add(DataBaseItem.AUTO_PROTECT_CONFIGS)
        settingsToMigrate.Add(DataBaseItem.MARGIN_SERVER)
        settingsToMigrate.Add(DataBaseItem.STREAM_ID)

        'Set to true if anything hasn't been properly migrated so that we can show an error.
        Dim hasError As Boolean = False

        For Each setting In settingsToMigrate
            If Not (MigrateEncryptedDbSettingToAes(setting)) Then
                hasError = True
            End If
        Next

        'Update the settings as migration complete if everything went well.
        WhiteLabelBoolean(DataBaseItem.DES_AES_MIGRATION_COMPLETED) = True
        If (hasError) Then
            Throw New Exception("Database Migration Encountered Errors")
        Else
            DeleteBackupDBForAesMigration()
        End If
    End Sub
    Private Shared Sub BackupDbForAesMigration()
        ' An existing backup file is left untouched, so a copy made by an earlier attempt is not
        ' replaced. Copy failures are logged and rethrown, which stops the migration before any
        ' setting is rewritten.
        Dim backupDb As String = LocalStorageService.Instance.DesMigrationBackupDatabasePath
        If Not File.Exists(backupDb) Then
            Dim sourceDb As String = LocalStorageService.Instance.DatabasePath
            Try
                File.Copy(sourceDb, backupDb, True)
            Catch ex As Exception
                logger.AddLine(logger.MessageType.NOTIFICATIONS, "Unable to backup Database before migration" & ex.Message & vbNewLine & ex.StackTrace)
                Throw New Exception("Unable to Migrate Database ", ex)
            End Try
        End If
    End Sub

    Private Shared Sub DeleteBackupDBForAesMigration()
        ' A failed delete is only logged, so a leftover backup file does not turn a successful
        ' migration into an error.
        Dim backupDb As String = LocalStorageService.Instance.DesMigrationBackupDatabasePath
        If File.Exists(backupDb) Then
            Try
                File.Delete(backupDb)
            Catch ex As Exception
                logger.AddLine(logger.MessageType.NOTIFICATIONS, "Unable to delete backup Database " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If
    End Sub

    Private Overloads Shared Function MigrateEncryptedDbSettingToAes(ByVal setting As DataBaseItem) As Boolean
        ' Reads the value with the older routine through WhiteLabelStringEncrypt and stores it
        ' again with AES through WhiteLabelStringAESEncrypt, which updates both the cache and the
        ' database. Empty values are skipped, so an unset setting stays unset.
        logger.AddLine(logger.MessageType.NOTIFICATIONS, "Migrating setting " & setting.ToString)

        Try
            Dim value = WhiteLabelStringEncrypt(setting)
            If Not String.IsNullOrEmpty(value) Then
                WhiteLabelStringAESEncrypt(setting) = value
            End If
        Catch ex As Exception
            ' On any failure the row is replaced with the AES-encrypted form of an empty string
            ' and False is returned. The setting is therefore cleared rather than left in its old
            ' form.
            logger.AddLine(logger.MessageType.NOTIFICATIONS, "Unable to migrate db setting " & setting.ToString & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
            WhiteLabelStringAESEncrypt(setting) = ""
            Return False
        End Try
        Return True
    End Function

    Public Shared Property WhiteLabelString(ByVal setting As DataBaseItem,
                                            Optional ByVal defaultValue As String = Nothing) As String
        Get
            ' Ensures that the mapping table exists before the default lookup below.
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()

            ' Lookup order: the cached database row, then defaultValue when it is not Nothing,
            ' then the registered default through CStr. Passing "" returns "" for a missing row,
            ' while omitting the argument returns the registered default, such as "5" for
            ' NOTIFICATION_INTERVAL.
            If _databaseSettings.ContainsKey(setting.ToString) Then
                Return _databaseSettings(setting.ToString)
            Else
                If (defaultValue IsNot Nothing) Then
                    Return defaultValue
                Else
                    Return CStr(whitelabelItems(setting.ToString).defaultvalue)
                End If
            End If
        End Get
        Set(ByVal value As String)
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()

            ' Cache and database are updated together, so the next read returns the new value
            ' without a reload.
            _databaseSettings(setting.ToString) = value
            o_dbaccess.AddSettingsToDB(setting.ToString, value)
        End Set

    End Property
    Public Shared Property WhiteLabelString(ByVal whiteLabelSetting As WhiteLabelItem,
                                          ByVal section As WhitelabelSection) As String
        Get
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()
            ' Same FIX-first lookup as the next overload, but with a caller-chosen section instead
            ' of the registered one. The setter also sends a FIX-backed value to the engine.
            Dim defaultValue As String = CStr(whitelabelItems(whiteLabelSetting.ToString).defaultvalue)
            Return WhiteLabelString(whiteLabelSetting.ToString, section.ToString, String.Empty, defaultValue)
        End Get
        Set(ByVal value As String)
            WhiteLabelString(whiteLabelSetting.ToString, section.ToString, String.Empty) = value
        End Set
    End Property
    Public Shared Property WhiteLabelString(ByVal whiteLabelSetting As WhiteLabelItem, Optional ByVal key As String = "") As String
        Get
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()

            ' The default comes from registration, so an unregistered item raises
            ' KeyNotFoundException. Here key selects the FIX scope only for reading; the setter
            ' always uses the default scope.
            Dim defaultValue As String = CStr(whitelabelItems(whiteLabelSetting.ToString).defaultvalue)
            Return WhiteLabelString(whiteLabelSetting.ToString, _
                                 GetSection(whiteLabelSetting), _
                                 String.Empty, _
                                 defaultValue, _
                                 key)
        End Get
        Set(ByVal value As String)
            WhiteLabelString(whiteLabelSetting.ToString, GetSection(whiteLabelSetting), String.Empty, "", "") = value
        End Set
    End Property

    Public Shared Property WhiteLabelString(ByVal themesetting As ThemeItem,
                                            ByVal section As WhitelabelSection,
                                            Optional ByVal defaultValue As String = "") As String
        Get
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()
            ' Passing ThemeName makes this read and write the current theme's entry in the XML,
            ' and never FIX user properties, as long as ThemeName is not empty.
            Return WhiteLabelString(themesetting.ToString, section.ToString, ThemeName, defaultValue)
        End Get
        Set(ByVal value As String)
            WhiteLabelString(themesetting.ToString, section.ToString, ThemeName, String.Empty) = value
        End Set
    End Property

    Public Shared ReadOnly Property WhiteLabelString(ByVal lang As String, ByVal whiteLabelSetting As WhitelabelSection) As String
        Get
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()
            ' lang is used as the setting name inside the given section of the current theme; a
            ' missing entry gives an empty string.
            Return WhiteLabelString(lang, whiteLabelSetting.ToString, ThemeName)
        End Get
    End Property

    Public Shared ReadOnly Property WhiteLabelString(ByVal whiteLabelSetting As CustStatFooterSection) As String
        Get
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()
            Return WhiteLabelString(whiteLabelSetting.ToString, WhitelabelSection.custStatFooterWL.ToString, ThemeName)
        End Get
    End Property

    ''' <summary>
    ''' Replaces each "%s" from left to right with args(2), args(3) and so on; the first two
    ''' arguments are never substituted. For example, "from %s to %s" with args {a, b, "X", "Y"}
    ''' gives "from X to Y". Fewer arguments than markers raises IndexOutOfRangeException.
    ''' </summary>
    Private Shared Function SubstituteArgs(ByVal str As String, ByVal ParamArray args() As Object) As String
        Dim iPos As Integer
        For i As Integer = 0 To Foundation.Utils.CountStringOccurrences(str, "%s") - 1
            iPos = str.IndexOf("%s")
            str = str.Remove(iPos, 2).Insert(iPos, CStr(args(i + 2)))
        Next

        Return str
    End Function

    Public Shared ReadOnly Property WhiteLabelStringEncrypt(ByVal setting As DataBaseItem) As String
        Get
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()
            ' Returns the stored text after Utils.Decryption. MigrateEncryptedDbSettingToAes uses
            ' it to read values stored before the AES migration.
            Return Utils.Decryption(WhiteLabelString(setting))
        End Get
    End Property

    Public Shared Property WhiteLabelStringAESEncrypt(ByVal setting As DataBaseItem) As String
        Get
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()
            ' The getter decrypts the cached row with the shared AES encrypter. The setter
            ' encrypts and stores through the DataBaseItem setter, so both the cache and the
            ' database hold the encrypted text.
            Return aesEncrypter.Decrypt(WhiteLabelString(setting))
        End Get
        Set(ByVal value As String)
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()

            WhiteLabelString(setting) = aesEncrypter.Encrypt(value)

        End Set
    End Property

    Public Shared Property WhiteLabelInteger(ByVal themesetting As ThemeItem,
                                            ByVal section As WhitelabelSection,
                                            Optional ByVal defaultValue As Integer = 0) As Integer
        Get
            Try
                If _instance Is Nothing Then _instance = New WhiteLabelSupport()
                ' The default is passed to ReadSetting as text, but any read or conversion error
                ' returns 0 rather than defaultValue. For example, a stored "abc" yields 0.
                Dim str As String = Configuration.ReadSetting(section.ToString, themesetting.ToString, defaultValue.ToString, ThemeName)
                Return CInt(str)
            Catch ex As Exception
                logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception in WhiteLabelSupport/WhiteLabelInteger: " & ex.Message & vbNewLine & ex.StackTrace)
                Return 0
            End Try
        End Get
        Set(ByVal value As Integer)
            Configuration.WriteSetting(section.ToString, themesetting.ToString, value.ToString, ThemeName, "")
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the item is registered, the scope exists and that scope holds the
    ''' item's FIX key. Unlike UserProperties, it does not throw for unknown items or scopes, so it
    ''' guards every FIX read in this class.
    ''' </summary>
    Private Shared Function HasFixProperties(ByVal whiteLabelSetting As String, Optional ByVal key As String = "") As Boolean
        Dim hasKeys As Boolean = False

        If _instance Is Nothing Then _instance = New WhiteLabelSupport()
        If whitelabelItems.ContainsKey(whiteLabelSetting.ToString()) Then

            Dim fixKey As String = DirectCast(whitelabelItems(whiteLabelSetting.ToString), WhiteLabelMapping).mapping
            If _userPropertiesFromFix.ContainsKey(key) Then
                hasKeys = _userPropertiesFromFix(key).ContainsKey(fixKey)
            End If

        End If
        Return hasKeys
    End Function

    Public Shared Property WhiteLabelInteger(ByVal whiteLabelSetting As WhiteLabelItem, Optional ByVal key As String = "") As Integer
        Get
            Try
                If _instance Is Nothing Then _instance = New WhiteLabelSupport()
                ' Tries the FIX value first, then the registered section with the registered
                ' default as fallback text. Any failure is logged and yields 0, including a
                ' default CInt cannot convert, such as the empty one of MinimumTradeSize.
                If HasFixProperties(whiteLabelSetting.ToString, key) Then
                    Return CInt(UserProperties(whiteLabelSetting.ToString, key))
                Else
                    Dim defaultvalue As Integer = CInt(whitelabelItems(whiteLabelSetting.ToString).defaultvalue)
                    Dim str As String = Configuration.ReadSetting(GetSection(whiteLabelSetting), whiteLabelSetting.ToString, defaultvalue.ToString, String.Empty)
                    Return CInt(str)
                End If
            Catch ex As Exception
                logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception in WhiteLabelSupport/WhiteLabelInteger: " & ex.Message & vbNewLine & ex.StackTrace)
                Return 0
            End Try
        End Get

        Set(ByVal value As Integer)
            ' The section is looked up before the FIX test, so an unregistered item raises
            ' KeyNotFoundException here. key is passed either to the FIX scope or to WriteSetting.
            Dim section As String = whitelabelItems(whiteLabelSetting.ToString).section
            If HasFixProperties(whiteLabelSetting.ToString, key) Then
                SetUserProperty(DirectCast(whitelabelItems(whiteLabelSetting.ToString), WhiteLabelMapping).mapping, CStr(value), True, key)
            Else
                Configuration.WriteSetting(section.ToString, whiteLabelSetting.ToString, value.ToString, String.Empty, key)
            End If
        End Set
    End Property

    Public Shared Property WhiteLabelUInteger(ByVal whiteLabelSetting As WhiteLabelItem, Optional ByVal key As String = "") As UInteger
        Get
            Try
                ' Same flow as WhiteLabelInteger but with CUInt. A negative fallback, such as the
                ' -1 default of MaximumDepthShown, raises inside the Try and returns 0.
                If _instance Is Nothing Then _instance = New WhiteLabelSupport()
                If HasFixProperties(whiteLabelSetting.ToString, key) Then
                    Return CUInt(UserProperties(whiteLabelSetting.ToString, ""))
                Else
                    Dim section As String = whitelabelItems(whiteLabelSetting.ToString).section
                    Dim defaultvalue As UInteger = CUInt(whitelabelItems(whiteLabelSetting.ToString).defaultvalue)
                    Dim str As String = Configuration.ReadSetting(section.ToString, whiteLabelSetting.ToString, defaultvalue.ToString, String.Empty)
                    Return CUInt(str)
                End If
            Catch ex As Exception
                logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception in WhiteLabelSupport/WhiteLabelUInteger: " & ex.Message & vbNewLine & ex.StackTrace)
                Return CUInt(0)
            End Try

        End Get
        Set(ByVal value As UInteger)
            ' The setter always uses the default FIX scope, whatever key is given.
            Dim section As String = whitelabelItems(whiteLabelSetting.ToString).section
            If HasFixProperties(whiteLabelSetting.ToString) Then
                SetUserProperty(DirectCast(whitelabelItems(whiteLabelSetting.ToString), WhiteLabelMapping).mapping, CStr(value), True)
            Else
                Configuration.WriteSetting(section.ToString, whiteLabelSetting.ToString, value.ToString, String.Empty, "")
            End If
        End Set
    End Property

#End Region

#Region "Utility functions"

    Public Shared Function GetFillStyle(ByVal attr() As String) As Nevron.UI.WinForm.Controls.FillStyle
        ' The first ;-separated field holds the style as an integer. An empty field gives
        ' FillStyle.None, and non-numeric text raises InvalidCastException.
        If String.IsNullOrEmpty(attr(0)) Then Return Nevron.UI.WinForm.Controls.FillStyle.None
        Return CType(CInt(attr(0)), Nevron.UI.WinForm.Controls.FillStyle)
    End Function

    Public Shared Function GetColor(ByVal c As String) As Color
        Dim col2 As Color
        ' Three forms are accepted. "R,G,B" gives an opaque colour with spaces trimmed; for
        ' example, "255, 0, 0" is opaque red. A known colour name such as "Red" is looked up.
        ' Anything else is taken as a signed ARGB integer. A two-part list raises
        ' IndexOutOfRangeException, and an unknown name raises InvalidCastException.
        Dim rgb() As String = c.Split(",".ToCharArray())
        If rgb.Length > 1 Then
            col2 = Color.FromArgb(255, CInt(Trim(rgb(0))), CInt(Trim(rgb(1))), CInt(Trim(rgb(2))))
        Else
            If Color.FromName(c).IsKnownColor Then
                col2 = Color.FromName(c)
            Else
                col2 = Color.FromArgb(CInt(c))
            End If
        End If
        Return col2
    End Function

    Public Shared Property WhiteLabelColor(ByVal whiteLabelSetting As ThemeItem,
                                            ByVal section As WhitelabelSection,
                                            Optional ByVal argb As Integer = 0) As Color
        Get
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()
            ' Reads from the current theme with an empty fallback, so a missing entry can be
            ' detected. It then yields Color.FromArgb(argb), which with the default 0 is a colour
            ' whose alpha is 0.
            Dim str As String = Configuration.ReadSetting(section.ToString, whiteLabelSetting.ToString, String.Empty, ThemeName)
            If String.IsNullOrEmpty(str) Then
                Return Color.FromArgb(argb)
            Else
                If str.Contains(",") Then
                    Dim values() As String = str.Split(",".ToCharArray())
                    Dim c As Color = Color.FromArgb(255, CInt(Trim(values(0))), CInt(Trim(values(1))), CInt(Trim(values(2))))

                    ' An R,G,B entry is written back through the setter as its ARGB integer. After
                    ' the first read the file therefore holds the integer form; for example,
                    ' "0,128,255" is replaced by that opaque colour's ToArgb value.
                    WhiteLabelColor(whiteLabelSetting, section) = c
                    Return c
                Else
                    Dim x As Integer
                    ' Text that is not an integer goes to ColorConverter, which handles names and
                    ' forms such as #RRGGBB. Integer text is taken as ARGB directly.
                    If Not Integer.TryParse(str, x) Then
                        Dim bar As Object = _colorConv.ConvertFromString(str)
                        Return If(bar Is Nothing, Color.Empty, CType(bar, Color))
                    Else
                        Return Color.FromArgb(CInt(str))
                    End If
                End If
            End If
        End Get
        Set(ByVal value As Color)
            ' Always writes the signed ARGB integer, the form the getter reads without further
            ' parsing.
            Configuration.WriteSetting(section.ToString, whiteLabelSetting.ToString, value.ToArgb.ToString, ThemeName, "")
        End Set
    End Property

    Private Shared Function ConvertFromFillInfo(ByVal fi As Nevron.UI.WinForm.Controls.NFillInfo) As String

        Dim settings As String
        ' Produces "style;argb" for solid fills and "style;gradient1;gradient2" for any other
        ' style. This is the layout ConvertToFillInfo(String) parses back.
        settings = (CInt(fi.FillStyle).ToString) + ";"

        Select Case fi.FillStyle
            Case Nevron.UI.WinForm.Controls.FillStyle.Solid
                settings += CType(fi, Nevron.UI.WinForm.Controls.NRenderInfo).Color.ToArgb.ToString()
            Case Else
                'even is not needed, use default grad color
                settings += (fi.Gradient1.ToArgb.ToString()) + ";"
                settings += (fi.Gradient2.ToArgb.ToString())
        End Select

        Return settings
    End Function

    ''' <summary>
    ''' converts theme palette to fillinfo, used by the instrument category colors in defaut theme, when no category colors are found in the whitelabel
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="fi"></param>
    ''' <returns></returns>
    ''' <remarks>used by InstrumentCategorySettings</remarks>
    Public Shared Function ConvertToFillInfo(ByVal info As Nevron.UI.WinForm.Controls.NPalette, ByRef fi As Nevron.UI.WinForm.Controls.NFillInfo) As Nevron.UI.WinForm.Controls.NFillInfo
        ' Fills fi in place and returns it, so fi must not be Nothing. BlendStyle None gives a
        ' solid fill from the palette's Control colour. Any other blend style is copied into
        ' FillStyle, with ControlLight and ControlDark as the two gradient colours. A Transparent
        ' colour is replaced by WhiteSmoke.
        Select Case info.BlendStyle
            Case Nevron.UI.BlendStyle.None
                Dim solidfill = info.Control
                If (solidfill = Color.Transparent) Then
                    solidfill = Color.WhiteSmoke
                End If
                fi.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Solid
                CType(fi, Nevron.UI.WinForm.Controls.NRenderInfo).Color = solidfill
                fi.Gradient1 = solidfill
            Case Else
                Dim fill1 = info.ControlLight
                If (fill1 = Color.Transparent) Then
                    fill1 = Color.WhiteSmoke
                End If
                Dim fill2 = info.ControlDark
                If (fill2 = Color.Transparent) Then
                    fill2 = Color.WhiteSmoke
                End If
                fi.FillStyle = info.BlendStyle
                fi.Gradient1 = fill1
                fi.Gradient2 = fill2
        End Select
        Return fi
    End Function

    ''' <summary>
    ''' converts a string (White lablel setting)to fill info.  Handles consts for backward compatability
    ''' </summary>
    ''' <param name="info">If nothing then a default fill settings will be returned</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function ConvertToFillInfo(ByVal info As String) As Nevron.UI.WinForm.Controls.NFillInfo
        ' Spaces are removed before splitting on ";", so "n; 255, 0, 0" and "n;255,0,0" parse
        ' alike. Solid reads one colour from field 1; other styles read fields 1 and 2.
        ' Transparent becomes WhiteSmoke. A colour error inside the Try is logged, and Nothing is
        ' returned because fi is created only after the colours parse.
        Dim val As String = info.Replace(" ", "")
        Dim vals() As String = val.Split(";".ToCharArray())
        Dim fs As Nevron.UI.WinForm.Controls.FillStyle = GetFillStyle(vals)
        Dim fi As Nevron.UI.WinForm.Controls.NFillInfo = Nothing
        Try
            If info Is String.Empty Then
                fi = New Nevron.UI.WinForm.Controls.NFillInfo()
            Else
                Select Case fs
                    Case Nevron.UI.WinForm.Controls.FillStyle.Solid
                        Dim solidfill = GetColor(vals(1))
                        If (solidfill = Color.Transparent) Then
                            solidfill = Color.WhiteSmoke
                        End If
                        fi = New Nevron.UI.WinForm.Controls.NFillInfo()
                        fi.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Solid
                        CType(fi, Nevron.UI.WinForm.Controls.NRenderInfo).Color = solidfill
                    Case Else
                        Dim fill1 = GetColor(vals(1))
                        If (fill1 = Color.Transparent) Then
                            fill1 = Color.WhiteSmoke
                        End If
                        Dim fill2 = GetColor(vals(2))
                        If (fill2 = Color.Transparent) Then
                            fill2 = Color.WhiteSmoke
                        End If
                        fi = New Nevron.UI.WinForm.Controls.NFillInfo()
                        fi.FillStyle = fs
                        fi.Gradient1 = fill1
                        fi.Gradient2 = fill2
                End Select
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception in WhiteLabelSupport/ConvertToFillInfo: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
        Return fi
    End Function

    Public Shared Property WhiteLabelBackGroundColor(ByVal whiteLabelSetting As ThemeItem,
                                        ByVal section As WhitelabelSection
                                        ) As Nevron.UI.WinForm.Controls.NFillInfo
        Get
            ' Reads the current theme's entry and parses it, so a malformed entry gives Nothing.
            ' Setting Nothing is ignored and leaves the stored text unchanged.
            Dim str As String = WhiteLabelString(whiteLabelSetting, section, String.Empty)
            Return ConvertToFillInfo(str)
        End Get
        Set(ByVal value As Nevron.UI.WinForm.Controls.NFillInfo)
            If Not value Is Nothing Then
                Dim str As String = ConvertFromFillInfo(value)
                WhiteLabelString(whiteLabelSetting, section) = str
            End If
        End Set
    End Property

    Public Shared Property WhiteLabelBoolean(ByVal whiteLabelSetting As WhiteLabelItem,
                                         ByVal section As WhitelabelSection,
                                         Optional ByVal defaultValue As Boolean = False) As Boolean
        Get
            ' Checks the FIX value in the default scope first, and an empty FIX value falls back
            ' to defaultValue. Otherwise the section is read with defaultValue as fallback text
            ' and converted with CBool.
            If HasFixProperties(whiteLabelSetting.ToString) Then
                Dim str As String = CStr(UserProperties(whiteLabelSetting.ToString, ""))
                If (String.IsNullOrEmpty(str)) Then
                    Return defaultValue
                Else
                    Return CBool(str)
                End If
            Else
                Dim base As String = Configuration.ReadSetting(section.ToString, whiteLabelSetting.ToString, defaultValue.ToString, String.Empty)
                If CBool(base) Then Return True Else Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If HasFixProperties(whiteLabelSetting.ToString) Then
                SetUserProperty(DirectCast(whitelabelItems(whiteLabelSetting.ToString), WhiteLabelMapping).mapping, CStr(value), True, "")
            Else
                Configuration.WriteSetting(section.ToString, whiteLabelSetting.ToString, value.ToString, String.Empty, "")
            End If
        End Set
    End Property

    Public Shared Property WhiteLabelBoolean(ByVal whiteLabelSetting As WhiteLabelItem, Optional ByVal key As String = "") As Boolean
        Get
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()

            ' The registered default is converted with CBool first. It is used both when the FIX
            ' value is empty and as fallback text for the XML read.
            Dim defaultValue As Boolean = CBool(whitelabelItems(whiteLabelSetting.ToString).defaultvalue)
            If HasFixProperties(whiteLabelSetting.ToString, key) Then
                Dim str As String = CStr(UserProperties(whiteLabelSetting.ToString, key))
                If (String.IsNullOrEmpty(str)) Then
                    Return defaultValue
                Else
                    Return CBool(str)
                End If
            Else
                Dim section As String = whitelabelItems(whiteLabelSetting.ToString).section
                Dim base As String = Configuration.ReadSetting(section, whiteLabelSetting.ToString, defaultValue.ToString, String.Empty)
                If CBool(base) Then Return True Else Return False
            End If


        End Get
        Set(ByVal value As Boolean)
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()

            ' The XML write does not pass key, so key only selects the FIX scope.
            Dim section As String = whitelabelItems(whiteLabelSetting.ToString).section
            If HasFixProperties(whiteLabelSetting.ToString, key) Then
                SetUserProperty(DirectCast(whitelabelItems(whiteLabelSetting.ToString), WhiteLabelMapping).mapping, CStr(value), True, key)
            Else
                Configuration.WriteSetting(section, whiteLabelSetting.ToString, value.ToString, String.Empty, "")
            End If
        End Set
    End Property

    Public Shared Property WhiteLabelDouble(ByVal setting As dataBaseItem) As Double
        Get
            ' CDbl and Double.ToString both follow the current culture. A value written as "1,5"
            ' under a comma-decimal culture reads back as 1.5 only under a culture with the same
            ' separator.
            Return CDbl(WhiteLabelString(setting))
        End Get
        Set(ByVal value As Double)
            WhiteLabelString(setting) = value.ToString
        End Set
    End Property

    Public Shared Property WhiteLabelBoolean(ByVal whiteLabelSetting As ThemeItem,
                                        ByVal section As WhitelabelSection,
                                       Optional ByVal defaultValue As Boolean = False) As Boolean
        Get
            ' Only the exact text "True" counts: "true", "1" or any other text gives False, unlike
            ' the WhiteLabelItem overloads, which use CBool.
            Dim base As String = Configuration.ReadSetting(section.ToString, whiteLabelSetting.ToString, defaultValue.ToString, ThemeName)
            If base = "True" Then Return True Else Return False
        End Get
        Set(ByVal value As Boolean)
            Configuration.WriteSetting(section.ToString, whiteLabelSetting.ToString, value.ToString, ThemeName, "")
        End Set
    End Property

    Public Shared Sub DownloadThemeFile(ByVal resourcename As String, ByVal overwrite As Boolean)

        Try
            ' Skips the download when one has already succeeded for this profile and the requested
            ' resource equals the RESOURCE_NAME in the current theme.
            Dim currentTheme As String = WhiteLabelString(ThemeItem.RESOURCE_NAME, WhitelabelSection.applicationWL)
            If _themeFileDownloaded AndAlso resourcename = currentTheme Then
                Exit Sub
            End If

            ' in case any theme file changes are not on the hub, but are on the user, save them off in UserThemeSettingCollection
            ' We want to load the settings that
            ' the user itself has stored.
            RetrieveUserThemeSettings()

            ' The snapshot above must be taken before the file is replaced. _hubName is set
            ' directly, so WLConfigLocation below points at the requested hub unless QAOverideHub
            ' is set.
            _hubName = resourcename

            Dim current As String = LocalStorageService.Instance.ThemeFilePath
            ' Keeps a .bk copy of the current theme file next to it, overwriting any earlier copy.
            File.Copy(current, String.Concat(current, ".bk"), True)

            Dim uri As New Uri(WLConfigLocation, "theme.xml")

            logger.AddEncryptedLine(logger.MessageType.NOTIFICATIONS, "Downloading theme " & uri.ToString)

            Dim download As WebRequest = WebRequest.Create(uri)
            Dim response As WebResponse = download.GetResponse()

            Dim s As String
            ' The whole response is read as text and handed to Configuration.UpdateThemeFile,
            ' which replaces the local theme content before the user snapshot is merged back in.
            Using reader As New StreamReader(response.GetResponseStream())
                s = reader.ReadToEnd()
                reader.Close()
            End Using

            Configuration.UpdateThemeFile(s)

            'carry over the user settings
            ApplyUserThemeSettings()

            'overwrite any settings on hub with user settings, e.g. don't override login settings with settings from hub
            If overwrite Then
                ' With overwrite set, the user sections the privilege flags allow are restored
                ' from the backup theme file through OverwriteAttributes. DownloadWhiteLabel
                ' passes False.
                OverwriteUserSettings(False)
            End If

            ' Applies the new file's overrideWL entries to the database after the user's theme
            ' changes have been merged.
            OverrideDataBase()

            _palette = Nothing
            ' Set only after every step has succeeded. Any exception skips it and is logged, so
            ' the next call tries the download again.
            _themeFileDownloaded = True

        Catch ex As Exception
            logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception in WhiteLabelSupport/DownloadThemeFile: resource=" & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub


    Public Shared Sub DownloadWhiteLabel(ByVal resourcename As String, ByVal layoutDirectory As String)
        ' The theme is fetched first because the news image, help-file name and layout list below
        ' are read from it. All steps share one Try, so a failed image download skips the
        ' help-file name and the layouts. Layout errors are caught one by one inside
        ' DownloadLayout.
        Try
            'download theme file - will not copy files already present
            DownloadThemeFile(resourcename, False)

            'copy images
            DownloadImage("logo.png", LocalStorageService.Instance.LogoPath)
            DownloadImage("app.ico", LocalStorageService.Instance.IconPath)

            ' The image name comes from the theme's applicationWL section; DownloadImage skips an
            ' empty name.
            DownloadImage(WhiteLabelString(WhiteLabelSupport.ThemeItem.NEWS_BACKGROUND_IMAGE, WhitelabelSection.applicationWL), LocalStorageService.Instance.LocalStorageDirectory)

            ' The help file name is replaced only when the theme supplies one. Invalid file-name
            ' characters are stripped because DownloadHelpFile uses the name as a local file name.
            If WhiteLabelString(ThemeItem.HELP_FILE_NAME, WhitelabelSection.applicationWL) <> String.Empty Then
                _wlHelpFileName = Foundation.Utils.RemoveInvalidFileChars(WhiteLabelString(ThemeItem.HELP_FILE_NAME, WhitelabelSection.applicationWL))
            End If

            'layouts
            Dim layouts As String() = Split(WhiteLabelString(ThemeItem.LAYOUT_LIST, WhitelabelSection.applicationWL), ",")
            ' Layout names are split on "," without trimming, so "A, B" yields "A" and " B". Each
            ' name is passed to DownloadLayout.
            Array.ForEach(layouts, AddressOf DownloadLayout)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception in WhiteLabelSupport/DownloadWhitelabel: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub


    Private Shared Sub DownloadImage(ByVal item As String, ByVal destination As String)
        ' An empty name means the theme lists no such image, so nothing is requested.
        If item = "" Then Exit Sub

        Dim uri As New Uri(WLConfigLocation, item)
        logger.AddEncryptedLine(logger.MessageType.NOTIFICATIONS, "Downloading image " & uri.ToString)

        'Prepare the web page we will be asking for 
        Dim request As HttpWebRequest = CType(WebRequest.Create(uri), HttpWebRequest)

        'Send the request to the server and retrieve the WebResponse object 
        Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)

        ' Only a 200 response is written. GetResponse raises WebException for error status codes,
        ' and that exception propagates to the caller.
        If response.StatusCode = HttpStatusCode.OK Then

            ' save image
            Dim saveImage As FileStream = File.OpenWrite(destination)
            Dim bwrite As BinaryWriter = New BinaryWriter(saveImage)
            Dim br As BinaryReader = New BinaryReader(response.GetResponseStream())

            ' Reads exactly ContentLength bytes, so the server must declare the length of the
            ' body.
            bwrite.Write(br.ReadBytes(CInt(response.ContentLength)))
            br.Close()
            bwrite.Close()
        End If

        response.Close()
    End Sub

    ''' <summary>
    ''' Before downloading theme, current user theme settings are retrieved. This is so that when the theme is downloaded
    ''' the default white label settings are overwritten by the hub settings, and these settings are overwritten by
    ''' any modified settings that are stored on disk.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub RetrieveUserThemeSettings()
        ' Reads the current theme file from disk; DownloadThemeFile calls this before the file is
        ' replaced.
        _userThemeSettings = New Utilities.Themes.UserThemeSettingCollection(LocalStorageService.Instance.ThemeFilePath)
    End Sub

    Private Shared Sub ApplyUserThemeSettings()
        ' applys any settings that have changed in this theme to the hub theme
        ' ie, if an instrumentversion has been modified, and the instrument has changed
        ' apply these settings to the hub instruments
        Dim newAttributes As String = _userThemeSettings.ApplyUserThemeSettings(LocalStorageService.Instance.ThemeFilePath, UserThemeSettingPermissions())
        Configuration.UpdateThemeFile(newAttributes)
    End Sub

    Private Shared Function UserThemeSettingPermissions() As Utilities.Themes.UserThemeSettingPermissions

        ' Before logon, every category may be modified. After logon, each comes from its
        ' FIX-driven privilege flag, and those flags default to False.
        If (Not QuickFixEngine.GetInstance().IsLoggedOn) Then
            Dim canTradeUserThemeSettingsPermissions As New Utilities.Themes.UserThemeSettingPermissions()
            canTradeUserThemeSettingsPermissions.CanModifyTheme = True
            canTradeUserThemeSettingsPermissions.CanModifyChart = True
            canTradeUserThemeSettingsPermissions.CanModifyInstrument = True
            canTradeUserThemeSettingsPermissions.CanModifyBlotter = True
            Return canTradeUserThemeSettingsPermissions
        End If

        Dim userThemeSettingsPermissions As New Utilities.Themes.UserThemeSettingPermissions()
        userThemeSettingsPermissions.CanModifyTheme = WhiteLabelBoolean(WhiteLabelItem.PERMISSIONED_TO_CHANGE_THEME)
        userThemeSettingsPermissions.CanModifyChart = WhiteLabelBoolean(WhiteLabelItem.PERMISSIONED_TO_CHANGE_CHART)
        userThemeSettingsPermissions.CanModifyInstrument = WhiteLabelBoolean(WhiteLabelItem.PERMISSIONED_TO_CHANGE_INSTRUMENTS)
        userThemeSettingsPermissions.CanModifyBlotter = WhiteLabelBoolean(WhiteLabelItem.PERMISSIONED_TO_CHANGE_BLOTTER)
        Return userThemeSettingsPermissions
    End Function

    ''' <summary>
    ''' True after a theme download has completed for the current profile; LocalUserProfileChanged
    ''' clears it.
    ''' </summary>
    Private Shared _themeFileDownloaded As Boolean

    Private Shared Sub OverwriteUserSettings(ByVal isConfigSettings As Boolean)
        ' isConfigSettings chooses between two files. The legacy config file is scanned for
        ' generalWL and overrideWL; the theme file is scanned for the four user-editable sections.
        ' In both cases the values themselves come from the backup file, read by
        ' OverwriteAttributes.
        Dim reader As XmlTextReader = Nothing
        Dim xSettings As New XmlReaderSettings
        xSettings.IgnoreWhitespace = True
        xSettings.IgnoreComments = True

        Dim sReader As StreamReader
        If isConfigSettings Then
            sReader = New StreamReader(LocalStorageService.Instance.LegacyConfigFilePath)
        Else
            sReader = New StreamReader(LocalStorageService.Instance.ThemeFilePath)
        End If

        ' The file is read fully into memory and its stream closed before parsing, so the file is
        ' not held open while OverwriteAttributes opens the backup files.
        reader = New XmlTextReader(sReader.ReadToEnd, _
          XmlNodeType.Document, _
          New XmlParserContext( _
            Nothing, _
            Nothing, _
            Nothing, _
            XmlSpace.None))
        ' With no resolver, external DTDs and entities referenced by the document are not fetched.
        reader.XmlResolver = Nothing
        sReader.Close()
        Try
            ' While reading of xml file
            While reader.Read
                'In case we are reading from an (old) config file, do not overwrite items from the white laben section
                ' These settings cannot be modified by trader, only whitelabeler
                'In theme file, then only preserve items from the various WL worksheets
                If isConfigSettings Then
                    If reader.Name = WhitelabelSection.generalWL.ToString And reader.NodeType = XmlNodeType.Element Then
                        OverwriteAttributes(WhitelabelSection.generalWL, isConfigSettings)
                    End If

                    If reader.Name = WhitelabelSection.overrideWL.ToString() AndAlso reader.NodeType = XmlNodeType.Element Then
                        OverwriteAttributes(WhitelabelSection.overrideWL, isConfigSettings)
                    End If
                Else
                    If reader.Name = WhitelabelSection.theme.ToString() AndAlso reader.NodeType = XmlNodeType.Element Then
                        'the current theme is not restored: system themes are fixed and can differ from the hub theme.xml for the same Theme name 
                    End If

                    'restore user Theme attributes if the Theme attributes can be overwritten by the user do not update for any other theme
                    If reader.Name = WhitelabelSection.blotterWL.ToString() And reader.NodeType = XmlNodeType.Element Then
                        ' Each section is restored only when its privilege flag is True, so a
                        ' section the flags lock keeps the hub's values.
                        If WhiteLabelBoolean(WhiteLabelItem.PERMISSIONED_TO_CHANGE_BLOTTER) Then
                            OverwriteAttributes(WhiteLabelSupport.WhitelabelSection.blotterWL, isConfigSettings)
                        End If
                    End If

                    If reader.Name = WhitelabelSection.chartWL.ToString() And reader.NodeType = XmlNodeType.Element Then
                        If WhiteLabelBoolean(WhiteLabelItem.PERMISSIONED_TO_CHANGE_CHART) Then
                            OverwriteAttributes(WhiteLabelSupport.WhitelabelSection.chartWL, isConfigSettings)
                        End If
                    End If

                    If reader.Name = WhitelabelSection.themeWL.ToString() And reader.NodeType = XmlNodeType.Element Then
                        If WhiteLabelBoolean(WhiteLabelItem.PERMISSIONED_TO_CHANGE_THEME) Then
                            OverwriteAttributes(WhiteLabelSupport.WhitelabelSection.themeWL, isConfigSettings)
                        End If
                    End If

                    If reader.Name = WhitelabelSection.instrumentsWL.ToString() And reader.NodeType = XmlNodeType.Element Then
                        If WhiteLabelBoolean(WhiteLabelItem.PERMISSIONED_TO_CHANGE_INSTRUMENTS) Then
                            OverwriteAttributes(WhiteLabelSupport.WhitelabelSection.instrumentsWL, isConfigSettings)
                        End If
                    End If
                End If
            End While
        Catch ex As Exception
            logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception in WhiteLabelSupport/OverwriteuserSettings: " & ex.Message & vbNewLine & ex.StackTrace)
        Finally
            ' The reader and stream are closed even when parsing fails; the exception itself is
            ' only logged.
            If reader IsNot Nothing Then
                If reader.ReadState <> ReadState.Closed Then
                    reader.Close()
                End If
            End If
            If (sReader IsNot Nothing) Then
                sReader.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Use the overrides.xml file, check to see the database item existing in DB is changed or not
    ''' If value in DB is different from value in file, it means user has made changes that we want to keep and not overwrite by hub changes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub OverrideDataBase()
        ' Get Overrides from DB for user
        Dim dbSettings As New Dictionary(Of String, String)
        ' Reads the theme file from disk, whereas CanOverrideDBSetting queries the loaded
        ' Configuration.ThemeFile document.
        Dim curstr As Xml.XmlTextReader = New XmlTextReader(LocalStorageService.Instance.ThemeFilePath)
        curstr.XmlResolver = Nothing
        Try
            While curstr.Read()
                If (curstr.NodeType = Xml.XmlNodeType.Element) AndAlso _
                    (curstr.Name = WhitelabelSection.overrideWL.ToString) Then

                    ' Collects add elements until the first end element, so the add entries must
                    ' be self-closing for all of them to be seen.
                    While (curstr.NodeType <> Xml.XmlNodeType.EndElement)
                        If (curstr.Name = "add") Then

                            'get the key and value from the children of overrides
                            Dim Okey = curstr.GetAttribute(KEY_ATTRIBUTE)
                            Dim Ovalue = curstr.GetAttribute(VALUE_ATTRIBUTE)
                            ' A later add element with the same key replaces the earlier value in
                            ' dbSettings.
                            If CanOverrideDBSetting(Okey) Then
                                dbSettings(Okey) = Ovalue
                            Else
                                logger.AddLine(logger.MessageType.NOTIFICATIONS, "Override of " + Okey + " skipped.")
                            End If
                        End If
                        curstr.Read()
                    End While

                End If
            End While

            ' Each accepted value goes to the overridden table, which CanOverrideDBSetting
            ' compares against next time, and to the settings table. These writes bypass
            ' _databaseSettings, so WhiteLabelString(DataBaseItem) sees them only after
            ' InitializeProperties reloads the cache.
            For Each key In dbSettings.Keys
                o_dbaccess.AddOverriddenSettingToDB(key, dbSettings(key))
                o_dbaccess.AddSettingsToDB(key, dbSettings(key))
            Next
        Catch ex As Exception
            ' Any error stops the scan. Because the writes happen after the loop, none of them are
            ' made.
            logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception in WhiteLabelSupport/GetSettingsToOverride: " & ex.Message & vbNewLine & ex.StackTrace)
        Finally
            If curstr IsNot Nothing AndAlso curstr.ReadState <> ReadState.Closed Then
                curstr.Close()
            End If
        End Try
    End Sub

    Private Shared Function CanOverrideDBSetting(ByVal settingName As String) As Boolean
        Dim navigator As Xml.XPath.XPathNavigator = Configuration.ThemeFile.CreateNavigator()
        ' Finds the add element for settingName under themes/overrideWL in the loaded theme
        ' document. The key is inserted into the XPath text unchanged.
        Dim overrideKeyInThemeFile As Xml.XPath.XPathNavigator = navigator.SelectSingleNode("themes/" + WhitelabelSection.overrideWL.ToString + "/add[@key=""" + settingName + """]")
        Dim overrideValueInThemeFile As String = overrideKeyInThemeFile.GetAttribute(VALUE_ATTRIBUTE, "")
        'Setting only applied once on initial installation
        Dim cleanInstallOnly As Boolean
        ' A missing or non-boolean cleanInstallOnly attribute counts as False.
        If (Not Boolean.TryParse(overrideKeyInThemeFile.GetAttribute("cleanInstallOnly", ""), cleanInstallOnly)) Then
            cleanInstallOnly = False
        End If
        'Won't override if value is same as previously overriden value from theme file
        If (PreviouslyOverriddenSettings.ContainsKey(settingName) AndAlso overrideValueInThemeFile = PreviouslyOverriddenSettings(settingName)) Then
            ' A hub value that has not changed is not applied again, so an edit the user made
            ' after the first override survives. For example, if PROXYUSER was overridden with "a"
            ' and the file still says "a", this returns False; once the file says "b", it returns
            ' True.
            Return False
        End If
        'Won't override if it is not a clean install and it is cleanInstallOnly setting
        If (cleanInstallOnly) AndAlso (Not ConfigurationService.Instance.IsCleanInstall) Then
            ' Values marked cleanInstallOnly are applied only when ConfigurationService reports a
            ' clean install.
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Cache of the overridden table, setting name to value; PreviouslyOverriddenSettings fills it
    ''' once.
    ''' </summary>
    Private Shared overriddenSettings As Dictionary(Of String, String)

    Private Shared ReadOnly Property PreviouslyOverriddenSettings As Dictionary(Of String, String)
        Get
            ' Built on first access and kept for the rest of the process. When the database
            ' returns Nothing, the empty dictionary is kept and the database is not queried again.
            If (overriddenSettings Is Nothing) Then
                overriddenSettings = New Dictionary(Of String, String)
                Dim previouslyOverridenSettings = o_dbaccess.GetSettingsFromOverriden()
                'If DB has not been completely initialized then there are no overriden settings to return
                If (previouslyOverridenSettings Is Nothing) Then
                    Return overriddenSettings
                End If
                For i = 0 To previouslyOverridenSettings.Count - 1
                    Dim setting = previouslyOverridenSettings(i)
                    overriddenSettings(setting.name) = setting.value
                Next
            End If
            Return overriddenSettings
        End Get
    End Property

    ''' <summary>
    ''' replaces all settings  in the Config file or theme file (depending on whether it is a config file or Theme file) except the white label settings.  
    ''' </summary>
    ''' <param name="isConfigSettings"></param>
    ''' <remarks></remarks>
    Public Shared Sub OverwriteAttributes(ByVal section As WhitelabelSection, ByVal isConfigSettings As Boolean)
        ' Reads the backup copy of the chosen file, not the live one. It collects the add entries
        ' of the given section into attributes and passes them to that section's setter. For theme
        ' files it takes only entries inside the theme whose name equals ThemeName; for config
        ' files it takes them from any theme.
        Dim reader As XmlTextReader = Nothing
        If isConfigSettings Then
            reader = New XmlTextReader(LocalStorageService.Instance.BackupLegacyConfigFilePath)
        Else
            reader = New XmlTextReader(LocalStorageService.Instance.BackupThemeFilePath)
        End If
        reader.XmlResolver = Nothing

        Try
            Dim currentTheme As String = String.Empty
            'the stash of white label attributes keyed by attribute lable , each with a yet to be set value
            Dim attributes As New Dictionary(Of String, String)

            ' While reading of xml file
            While reader.Read
                'Set themeName so that we can check what settings to set
                If (reader.Name = WhitelabelSection.theme.ToString()) AndAlso reader.NodeType <> XmlNodeType.EndElement Then
                    ' The theme element's first attribute is taken as its name, so attribute order
                    ' in the file matters.
                    currentTheme = reader(0)
                End If

                'Set settings corresponding to section
                If reader.Name = section.ToString And reader.NodeType = XmlNodeType.Element Then
                    ' While neither of these elements is closed , 
                    While reader.NodeType <> XmlNodeType.EndElement
                        'Only Set Theme & General settings if Theme matches current Theme
                        If (((currentTheme = ThemeName) OrElse (isConfigSettings))) Then
                            If reader.Name = "add" Then
                                ' Key and value are taken by position, the first and second
                                ' attribute, not by name. A repeated key keeps its last value.
                                attributes(reader(0)) = reader(1)
                            End If
                        End If
                        reader.Read()
                    End While
                End If
            End While
            ' The reader is closed before the setters run, and those setters write through
            ' Configuration.
            reader.Close()

            Select Case section
                Case WhitelabelSection.blotterWL
                    SetBlotterAttributes(attributes)
                Case WhitelabelSection.chartWL
                    SetChartAttributes(attributes)
                Case WhitelabelSection.instrumentsWL
                    SetInstrumentAttributes(attributes)
                Case WhitelabelSection.generalWL
                    SetGeneralAttributes(attributes)
                Case WhitelabelSection.themeWL
                    SetThemeAttributes(attributes)
                ' Entries of these sections are collected, but nothing is written for them.
                Case Else 'applicationWL, overrideWL, overriddenWL, theme
            End Select

        Catch ex As Exception
            If reader IsNot Nothing AndAlso reader.ReadState <> ReadState.Closed Then
                reader.Close()
            End If
            logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception in WhiteLabelSupport/OverwriteAttribures: " & ex.Message & vbNewLine & ex.StackTrace)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' initializes settings from a configuration file
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetGeneralAttributes(ByRef attributes As Dictionary(Of String, String))
        ' Each key must parse as a WhiteLabelItem; Enum.Parse raises for any other name, and the
        ' empty Catch skips it. Values go through WhiteLabelString(WhiteLabelItem), so an item
        ' with a FIX value is updated there and sent to the engine. An unregistered item raises in
        ' GetSection and is skipped as well.
        Dim allValues() As String = [Enum].GetNames(GetType(WhiteLabelItem))
        For Each key As String In attributes.Keys

            Try
                ' attribute names have bee chosen to have the same NAME as the items in the enum types. 
                ' this makes parsing just a search in the Names list
                '  WhitelabelItem type is common to this class and the default theme class.  
                '  If this class is used by a class whose setting is a system setting - we bypass
                Dim s As WhiteLabelItem = CType([Enum].Parse(GetType(WhiteLabelItem), key), WhiteLabelItem)
                If Utils.Exists(allValues, key) Then
                    If _overrideAttributes.ContainsKey(key) Then
                        WhiteLabelString(s) = _overrideAttributes(key)
                    Else
                        WhiteLabelString(s) = attributes(key)
                    End If
                End If
            Catch ex As Exception
                ' ignore if it is not a system setting
            End Try
        Next
    End Sub

    ''' <summary>
    ''' inits chart white label related settings
    ''' </summary>
    ''' <param name="attributes"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetChartAttributes(ByRef attributes As Dictionary(Of String, String))
        SetAttributes(attributes, WhitelabelSection.chartWL)
    End Sub

    ''' <summary>
    ''' WhiteLabelItem names are tried first and written to their registered section, not to the
    ''' section argument. ThemeItem names are written to the section argument under the current
    ''' theme. Names in neither enum are skipped silently, and a failure on one key is logged
    ''' without stopping the loop.
    ''' </summary>
    Private Shared Sub SetAttributes(ByRef attributes As Dictionary(Of String, String), ByVal section As WhitelabelSection)


        For Each key As String In attributes.Keys
            Try
                '  WhiteLabelItemType is common to this class and the default theme class.  If this class is used by a 
                ' class whose setting is not in  a system setting - we bypass
                If (_wlItems.Contains(key)) Then
                    Dim s As WhiteLabelItem = CType([Enum].Parse(GetType(WhiteLabelItem), key), WhiteLabelItem)
                    WhiteLabelString(s) = attributes(key)
                Else
                    If (_tlItems.Contains(key)) Then
                        Dim t As ThemeItem = CType([Enum].Parse(GetType(ThemeItem), key), ThemeItem)
                        WhiteLabelString(t, section) = attributes(key)
                    End If
                End If
            Catch ex As Exception
                logger.AddLine(logger.MessageType.NOTIFICATIONS, "whitelabelsupport/setattributes" & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        Next
    End Sub


    Public Shared Sub SetChartAttributes(ByRef bg As Color, ByRef fg As Color, ByRef gridcolor As Color, ByRef uptickcolor As Color, ByVal downtickcolor As Color, ByVal bg2 As Color)
        ' The colours are stored as ARGB integers in chartWL of the current theme; the ByRef
        ' parameters are only read.
        WhiteLabelColor(ThemeItem.CHART_BACKGROUND_COLOR, WhitelabelSection.chartWL) = bg
        WhiteLabelColor(ThemeItem.CHART_FOREGROUND_COLOR, WhitelabelSection.chartWL) = fg
        WhiteLabelColor(ThemeItem.CHART_GRID_COLOR, WhitelabelSection.chartWL) = gridcolor
        WhiteLabelColor(ThemeItem.CHART_UPTICK_COLOR, WhitelabelSection.chartWL) = uptickcolor
        WhiteLabelColor(ThemeItem.CHART_DOWNTICK_COLOR, WhitelabelSection.chartWL) = downtickcolor
        WhiteLabelColor(ThemeItem.CHART_BACKGROUND_COLOR2, WhitelabelSection.chartWL) = bg2
    End Sub

    ''' <summary>
    ''' Inits instrument settings from a config file
    ''' </summary>
    ''' <param name="attributes"></param>
    ''' <remarks></remarks>
    Public Shared Overloads Sub SetInstrumentAttributes(ByRef attributes As Dictionary(Of String, String))
        SetAttributes(attributes, WhitelabelSection.instrumentsWL)
    End Sub

    ''' <summary>
    ''' Sets default instrument settings
    ''' </summary>
    ''' <param name="titlebarcurrtext"></param>
    ''' <param name="bid"></param>
    ''' <param name="offer"></param>
    ''' <param name="titlebar"></param>
    ''' <param name="titlebarCurr"></param>
    ''' <param name="bgeven"></param>
    ''' <param name="bgodd"></param>
    ''' <param name="bgSel"></param>
    ''' <param name="fullbook"></param>
    ''' <param name="titlebarselected"></param>
    ''' <param name="buy"></param>
    ''' <param name="sell"></param>
    ''' <param name="positionInfo"></param>
    ''' <param name="bordercolor"></param>
    ''' <remarks>
    ''' </remarks>
    Public Shared Overloads Sub SetInstrumentAttributes(ByVal titlebarcurrtext As Color,
                                                        ByVal bid As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal offer As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal titlebar As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal titlebarCurr As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal bgeven As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal bgodd As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal bgSel As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal fullbook As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal titlebarselected As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal buy As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal sell As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal positionInfo As Nevron.UI.WinForm.Controls.NFillInfo,
                                                        ByVal bordercolor As Color,
                                                        ByVal oneclick As Nevron.UI.WinForm.Controls.NFillInfo)
        ' Fill arguments are stored as style;colour text. A Nothing fill is ignored by
        ' WhiteLabelBackGroundColor and keeps its stored value, while the two Color arguments are
        ' always written.
        WhiteLabelColor(ThemeItem.INSTRUMENT_ITEM_TEXT_COLOR, WhitelabelSection.instrumentsWL) = titlebarcurrtext
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_BUYBUTTON_COLOR_N, WhitelabelSection.instrumentsWL) = buy
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_SELLBUTTON_COLOR_N, WhitelabelSection.instrumentsWL) = sell
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_BIDBUTTON_COLOR_N, WhitelabelSection.instrumentsWL) = bid
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_OFFERBUTTON_COLOR_N, WhitelabelSection.instrumentsWL) = offer
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_UNSELECTED_EVENBACKGROUND_COLOR_N, WhitelabelSection.instrumentsWL) = bgeven
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_UNSELECTED_ODDBACKGROUND_COLOR_N, WhitelabelSection.instrumentsWL) = bgodd
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_SELECTED_TITLEBAR_COLOR_N, WhitelabelSection.instrumentsWL) = titlebarselected
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_ONECLICK_COLOR_N, WhitelabelSection.instrumentsWL) = oneclick
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_TITLEBAR_COLOR_N, WhitelabelSection.instrumentsWL) = titlebar
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_SELECTED_BACKGROUND_COLOR_N, WhitelabelSection.instrumentsWL) = bgSel
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_TITLEBAR_CURR_COLOR_N, WhitelabelSection.instrumentsWL) = titlebarCurr
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_FULLBOOK_COLOR_N, WhitelabelSection.instrumentsWL) = fullbook
        WhiteLabelBackGroundColor(ThemeItem.INSTRUMENT_ITEM_POSITIONINFO_COLOR_N, WhitelabelSection.instrumentsWL) = positionInfo
        WhiteLabelColor(ThemeItem.INSTRUMENT_ITEM_BORDER_COLOR_N, WhitelabelSection.instrumentsWL) = bordercolor
    End Sub

    Public Shared Overloads Sub SetBlotterAttributes(ByRef attributes As Dictionary(Of String, String))
        SetAttributes(attributes, WhitelabelSection.blotterWL)
    End Sub

    Public Shared Sub SetApplicationAttributes(ByVal appname As String)
        ' APPLICATION_NAME is a ThemeItem, so it is stored in applicationWL of the current theme.
        WhiteLabelString(ThemeItem.APPLICATION_NAME, WhitelabelSection.applicationWL) = appname
    End Sub

    Public Shared Overloads Sub SetBlotterAttributes(ByVal bgeven As Color,
                                                     ByVal bgodd As Color,
                                                     ByVal fgodd As Color,
                                                     ByVal fgeven As Color,
                                                     ByVal bgSel As Color,
                                                     ByVal profit As Color,
                                                     ByVal loss As Color,
                                                     ByVal longposition As Color,
                                                     ByVal shortposition As Color,
                                                     ByVal selectedforeground As Color)
        ' Each colour replaces the current theme's blotter entry with its ARGB integer.
        WhiteLabelColor(ThemeItem.BLOTTER_EVENBACKGROUND_COLOR, WhitelabelSection.blotterWL) = bgeven
        WhiteLabelColor(ThemeItem.BLOTTER_ODDBACKGROUND_COLOR, WhitelabelSection.blotterWL) = bgodd
        WhiteLabelColor(ThemeItem.BLOTTER_ODDFOREGROUND_COLOR, WhitelabelSection.blotterWL) = fgodd
        WhiteLabelColor(ThemeItem.BLOTTER_EVENFOREGROUND_COLOR, WhitelabelSection.blotterWL) = fgeven
        WhiteLabelColor(ThemeItem.BLOTTER_SELECTED_BACKGROUND_COLOR, WhitelabelSection.blotterWL) = bgSel
        WhiteLabelColor(ThemeItem.BLOTTER_SELECTED_FOREGROUND_COLOR, WhitelabelSection.blotterWL) = selectedforeground
        WhiteLabelColor(ThemeItem.BLOTTER_PROFIT_COLOR, WhitelabelSection.blotterWL) = profit
        WhiteLabelColor(ThemeItem.BLOTTER_LOSINGMONEY_COLOR, WhitelabelSection.blotterWL) = loss
        WhiteLabelColor(ThemeItem.LONG_POSITION_COLOR, WhitelabelSection.blotterWL) = longposition
        WhiteLabelColor(ThemeItem.SHORT_POSITION_COLOR, WhitelabelSection.blotterWL) = shortposition

    End Sub

    Public Shared Sub SetThemeAttributes(ByRef attributes As Dictionary(Of String, String))
        For Each key As String In attributes.Keys
            Try
                ' Unlike SetAttributes, every key is parsed as a ThemeItem, so an unknown name
                ' raises an exception and is logged rather than skipped silently.
                Dim t As ThemeItem = CType([Enum].Parse(GetType(ThemeItem), key), ThemeItem)
                WhiteLabelString(t, WhitelabelSection.themeWL) = attributes(key)
            Catch ex As Exception
                logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception in WhiteLabelSupport/SetThemeAttributes: " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        Next
    End Sub
#End Region

#Region "Commands"

    Public Shared Property Palette() As Nevron.UI.WinForm.Controls.NUIPalette

        Get
            If _instance Is Nothing Then _instance = New WhiteLabelSupport()
            ' Built once per theme and cached. ThemeName's setter and DownloadThemeFile clear the
            ' cache, so the next access reads the new theme.
            If _palette Is Nothing Then
                Dim style As Nevron.UI.BlendStyle = Nevron.UI.BlendStyle.Gradient
                Dim res As Nevron.UI.WinForm.Controls.NUIPalette = New Nevron.UI.WinForm.Controls.NUIPalette()
                res.Border = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_BORDER_COLOR, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.BaseScheme = CType(WhiteLabelInteger(WhiteLabelSupport.ThemeItem.THEME_BASE_SCHEME, WhiteLabelSupport.WhitelabelSection.themeWL, 0), Nevron.UI.WinForm.Controls.ColorScheme)

                ' Only "Glass", "Automatic", "Tube" and "None" change the blend style. Any other
                ' text, including an empty entry, leaves Gradient.
                Dim x As String = WhiteLabelString(WhiteLabelSupport.ThemeItem.THEME_BLEND_STYLE, WhiteLabelSupport.WhitelabelSection.themeWL)
                Select Case x
                    Case "Glass" : style = Nevron.UI.BlendStyle.Glass
                    Case "Automatic" : style = Nevron.UI.BlendStyle.Auto
                    Case "Tube" : style = Nevron.UI.BlendStyle.Tube
                    Case "None" : style = Nevron.UI.BlendStyle.None
                End Select

                res.BlendStyle = style
                res.BaseScheme = CType(WhiteLabelInteger(WhiteLabelSupport.ThemeItem.THEME_BASE_SCHEME, WhiteLabelSupport.WhitelabelSection.themeWL, 0), Nevron.UI.WinForm.Controls.ColorScheme)
                res.Caption = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_BASE_CAPTION, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.CaptionText = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_BASE_CAPTIONTEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.CheckedDark = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CHECKED_DARK, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.CheckedLight = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CHECKED_LIGHT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.Control = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROL, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.ControlBorder = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROLBORDER, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.ControlDark = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROL_DARK, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.ControlLight = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROL_LIGHT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.ControlText = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROL_TEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.Highlight = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_HIGHLIGHT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.HighlightDark = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_HIGHLIGHT_DARK, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.HighlightLight = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_HIGHLIGHT_LIGHT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.HighlightText = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_HIGHLIGHT_TEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.PressedDark = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_PRESSEDDARK, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.PressedLight = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_PRESSEDLIGHT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                ' When the theme has no Window entry, Window keeps the NUIPalette's own initial
                ' Window colour. Every other missing colour falls back to FromArgb(0).
                res.Window = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_WINDOW, WhiteLabelSupport.WhitelabelSection.themeWL, res.Window.ToArgb)
                res.WindowText = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_WINDOW_TEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.Menu = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_MENU, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.MenuText = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_MENU_TEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.SecondaryBorder = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_SECONDARY_BORDER, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                res.SelectedBorder = WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_SELECTED_BORDER, WhiteLabelSupport.WhitelabelSection.themeWL, 0)
                _palette = res
            End If
            Return _palette
        End Get
        Set(ByVal value As Nevron.UI.WinForm.Controls.NUIPalette)
            ' Writes every palette field into themeWL of the current theme, then caches the given
            ' object as the palette. The trailing 0 arguments matter only for reads.
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_BORDER_COLOR, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.Border
            WhiteLabelInteger(WhiteLabelSupport.ThemeItem.THEME_BASE_SCHEME, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = CInt(value.BaseScheme)
            WhiteLabelString(WhiteLabelSupport.ThemeItem.THEME_BLEND_STYLE, WhiteLabelSupport.WhitelabelSection.themeWL) = value.BlendStyle.ToString
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_BASE_CAPTION, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.Caption
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_BASE_CAPTIONTEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.CaptionText
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CHECKED_DARK, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.CheckedDark
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CHECKED_LIGHT, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.CheckedLight
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROL, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.Control
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROLBORDER, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.ControlBorder
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROL_DARK, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.ControlDark
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROL_LIGHT, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.ControlLight
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_CONTROL_TEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.ControlText
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_HIGHLIGHT, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.Highlight
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_HIGHLIGHT_DARK, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.HighlightDark
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_HIGHLIGHT_LIGHT, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.HighlightLight
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_HIGHLIGHT_TEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.HighlightText
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_PRESSEDDARK, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.PressedDark
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_PRESSEDLIGHT, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.PressedLight
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_WINDOW, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.Window
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_WINDOW_TEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.WindowText
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_MENU, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.Menu
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_MENU_TEXT, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.MenuText
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_SECONDARY_BORDER, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.SecondaryBorder
            WhiteLabelColor(WhiteLabelSupport.ThemeItem.THEME_SELECTED_BORDER, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = value.SelectedBorder
            _palette = value
        End Set
    End Property

    Public Shared Property WindowFrame() As Nevron.UI.WinForm.Controls.PredefinedFrame

        Get
            ' Stored as an integer in themeWL. Text that cannot be read becomes 0 through
            ' WhiteLabelInteger's error handling.
            Return CType(WhiteLabelInteger(WhiteLabelSupport.ThemeItem.THEME_WINDOW_FRAME, WhiteLabelSupport.WhitelabelSection.themeWL, 0), Nevron.UI.WinForm.Controls.PredefinedFrame)
        End Get
        Set(ByVal value As Nevron.UI.WinForm.Controls.PredefinedFrame)
            WhiteLabelInteger(WhiteLabelSupport.ThemeItem.THEME_WINDOW_FRAME, WhiteLabelSupport.WhitelabelSection.themeWL, 0) = CInt(value)
        End Set
    End Property

#End Region

#Region "Images"

    Private Shared Sub DownloadLayout(ByVal layoutName As String)

        ' A local file that already exists is never replaced. Errors are logged for this one
        ' layout, so a failure does not stop the other names that DownloadWhiteLabel passes in.
        Try
            ' First check to see if this layout exists in the database
            Dim layouts = o_dbaccess.GetLayoutsByNameFromDB(layoutName)

            ' If it's not in the database, don't download it.
            If layouts Is Nothing Then
                Exit Sub
            End If

            ' If the layout already exists in the file system, we don't really need to download it so move on
            If File.Exists(LocalStorageService.Instance.LayoutDirectoryPath & "\" & layoutName & ".xml") Then
                Exit Sub
            End If

            ' Download it down to the file system.
            ' Create a Uri Instance with the specified URI
            Dim myUri As Uri = New Uri(WLConfigLocation, "My Layouts/" & layoutName & ".xml")

            ' Create a new WebRequest Instance
            Dim myHttpWebRequest As HttpWebRequest = CType(WebRequest.Create(myUri), HttpWebRequest)

            ' Get the HttpWebRequest properties
            myHttpWebRequest.Method = "GET"

            ' Get the associated response for the above request
            Dim myHttpWebResponse As HttpWebResponse = CType(myHttpWebRequest.GetResponse(), HttpWebResponse)

            ' Download to the file system
            Dim saveLayout As FileStream = File.Create(LocalStorageService.Instance.LayoutDirectoryPath & "\" & layoutName & ".xml")
            ' The layout URL resolves under the hub folder as My Layouts/<name>.xml, with the
            ' space escaped by Uri. The body is copied using ContentLength, so the response must
            ' declare its length.
            Dim bwrite As BinaryWriter = New BinaryWriter(saveLayout)
            Dim br As BinaryReader = New BinaryReader(myHttpWebResponse.GetResponseStream())

            bwrite.Write(br.ReadBytes(CInt(myHttpWebResponse.ContentLength)))
            br.Close()
            bwrite.Close()
            myHttpWebResponse.Close()
            saveLayout.Close()
        Catch ex As Exception
            logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception downloading layout " & layoutName & ": " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
    Public Shared Sub DownloadHelpFile(ByVal destinationDirectory As String)
        'Check destination directory exists
        If Not Directory.Exists(destinationDirectory) Then
            logger.AddLine(logger.MessageType.NOTIFICATIONS, "Unabled to open help file: " & destinationDirectory & " download folder does not exist")
            Return
        End If

        'Clean Input
        destinationDirectory = Foundation.Utils.RemoveInvalidDirChars(destinationDirectory)

        ' The local path joins the cleaned directory with _wlHelpFileName, the same name used for
        ' the hub URL below.
        Dim destinationPath = Path.Combine(destinationDirectory, _wlHelpFileName)
        Try
            'Download File
            If Not File.Exists(destinationPath) Then
                ' A file that is already present is reused without contacting the hub. A newer
                ' help file on the hub is fetched only after the local copy has been removed.
                Dim myUri As Uri = New Uri(WLConfigLocation, _wlHelpFileName)
                Dim myHttpWebRequest As HttpWebRequest = CType(WebRequest.Create(myUri), HttpWebRequest)
                myHttpWebRequest.Method = "GET"
                Dim myHttpWebResponse As HttpWebResponse = CType(myHttpWebRequest.GetResponse(), HttpWebResponse)

                Dim saveFile As FileStream = File.Create(destinationPath)

                Dim bwrite As BinaryWriter = New BinaryWriter(saveFile)
                Dim br As BinaryReader = New BinaryReader(myHttpWebResponse.GetResponseStream())

                bwrite.Write(br.ReadBytes(CInt(myHttpWebResponse.ContentLength)))
                br.Close()
                bwrite.Close()
                myHttpWebResponse.Close()
                saveFile.Close()
            End If

            If File.Exists(destinationPath) Then
                ' Process.Start with a document path opens the file in the application associated
                ' with its extension.
                Process.Start(destinationPath)
            Else
                logger.AddLine(logger.MessageType.NOTIFICATIONS, "Unabled to open: " & destinationPath & " file does not exist")
            End If
        Catch ex As Exception
            ' Failures are logged and also shown to the user in a message box.
            logger.AddLine(logger.MessageType.NOTIFICATIONS, "Exception in WhiteLabelSupport/DownloadHelpFile: " & ex.Message & vbNewLine & ex.StackTrace)
            MsgBox(ex.Message, , My.Resources.cantdownloadhelpfile)
        End Try
    End Sub

#End Region

    Public Shared Function GetDecimalDelimiter() As String
        Dim c As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' Follows the current thread's culture; for example, "." for en-US and "," for de-DE.
        Return c.NumberFormat.NumberDecimalSeparator
    End Function

    Public Shared Function GetListSeparator() As String
        Dim c As CultureInfo = Thread.CurrentThread.CurrentCulture

        ' Also depends on the current thread's culture; for example, "," for en-US and ";" for
        ' de-DE.
        Return c.TextInfo.ListSeparator
    End Function
End Class
