Imports System.IO
Imports System.Linq.Expressions
Imports System.Security.Cryptography
Imports System.Threading
Imports SecurityProtocolType = System.Net.SecurityProtocolType
Imports System.Reflection
Imports LanroTra.Views
Imports Processing
Imports TradeBaseClasses
Imports Utilities
Imports Utilities.QuickFixEndPoints
Imports Nevron
Imports Nevron.UI.WinForm.Controls
Imports Foundation
Imports DbData
Imports HierarchicalGrid
Imports Utilities.Updates
Imports OurForms
Imports OurControls

Imports System.Runtime.InteropServices
Imports System.Windows.Forms
''' <summary>
''' Starts the client as a single running copy and performs startup in a fixed order. Storage and
''' logging come up first so that later steps can log, then the SQLite database is opened and legacy
''' settings are migrated before any white-label value is read. Those values then choose the theme,
''' UI culture, proxy and theme download. Module fields hold the log paths and the shared forms, and
''' the hidden frmMainThread is the thread that cross-thread events are marshalled to. If the login
''' dialog returns anything other than Cancel, Application.Run takes over with o_frmModel, while
''' trade summaries are requested through the web connection with each handler attached only once.
''' </summary>
Module InitializeApp

    Public Const singleInstanceMutex As String = "Local\LanroTra"
    Public o_logLocation, o_activityLogLocation, o_auditLogLocation As String
    Public o_frmModel As FrmMain
    Public o_frmConnect As FrmConnect
    Public o_frmMainThread As frmMainThread
    Private Delegate Sub ShowAgrtScrnDelegate()

    ''' <summary>
    ''' Size limit in bytes for application.log: a file over 10,000,000 bytes at startup is deleted
    ''' before logging starts, so a 12,000,000-byte log is discarded and a new one begun.
    ''' </summary>
    Const LOGFILE_WARNING_SIZE As ULong = 10000000
    Private Const Tls12 As SecurityProtocolType = SecurityProtocolType.Tls12


    Sub Main(args As String())
        Foundation.ConfigurationService.Instance.SetProgramArguments(args)
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' Static keeps the mutex referenced for the life of the process. The Local\ prefix limits
        ' the name to the current Windows session, so a copy in another session is not blocked.
        Static single_instance_mutex As New Mutex(False, singleInstanceMutex)
        ' With a zero timeout WaitOne does not block: it returns False at once when another
        ' running copy owns the mutex, and this copy then exits without showing anything.
        If single_instance_mutex.WaitOne(0, False) = False Then
            single_instance_mutex.Close()
            single_instance_mutex = Nothing
            Application.Exit()
            Return
        End If
        'Initialize a new frmMainThread object and keep it hidden 
        'We use this thread's message pump to maintain a ThreadSafe status
        o_frmMainThread = New frmMainThread()
        ' The form is placed off-screen and shown before it is hidden, so its window handle exists
        ' and Invoke on ClsGlobalConfig.DelegateForm can work later.
        o_frmMainThread.Location = LayoutUtil.GetOffscreenCoordinates(o_frmMainThread.Size)

        o_frmMainThread.Show()
        o_frmMainThread.Visible = False
        ClsGlobalConfig.MainAssembly = Assembly.GetAssembly(o_frmMainThread.GetType())


        Dim licenseKeys As New List(Of NLicenseKey)
        licenseKeys.Add(New NLicenseKey("NEVRON-LICENSE-KEY-1"))
        licenseKeys.Add(New NLicenseKey("NEVRON-LICENSE-KEY-2"))
        Dim license As New NLicense(licenseKeys)
        NLicenseManager.Instance.SetLicense(license)
        NLicenseManager.Instance.LockLicense = True

        ' The database file is checked before LocalStorageService.Initialize runs, so
        ' IsCleanInstall reflects the disk as it was before initialization.
        If Not File.Exists(LocalStorageService.Instance.DatabasePath) Then
            ConfigurationService.Instance.IsCleanInstall = True
        End If
        LocalStorageService.Instance.Initialize()
        Utilities.Utils.DataDirectory = GetDataDirectory()
        Dim splash As NLayeredWindow = ShowNevronSplash()

        ' Logging has to be running here, before the TLS step and database setup, because both
        ' write to the logger.
        InitLogging()

        'Force TLS 1.2 after log init
        Dim tls12Enabled As Boolean = AttemptToForceTLSv12()

        ' Opens the database and sets WhiteLabelSupport.o_dbaccess, which CopySettingsToDatabase
        ' needs on the next line.
        BuildDataBaseTables(ClsGlobalConfig.MainAssembly)
        CopySettingsToDatabase(WhiteLabelSupport.o_dbaccess, True)
        WhiteLabelSupport.InitializeProperties()
        Dim theme As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.THEME)
        ' An empty theme name is replaced with "Default" and written back, so ThemeName is never
        ' empty.
        If theme = "" Then WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.THEME) = "Default"
        WhiteLabelSupport.ThemeName = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.THEME)
        InitializeApp.CreateLanguageMapping()

        SetGlobals()
        'To call the application from GUI layer we create an instance of the view factory and set it as Processing.ClsGlobalConfig.ViewFactory
        ClsGlobalConfig.ViewFactory = New OurForms.ViewFactory()
        ' The proxy is set before the Updater is created, so the update check runs with it in
        ' place.
        PreInitDefaultWebProxy()
        Dim updater As New Updater
        updater.CheckAndInstallUpdates()
        LogVersionInformation(updater)

        Dim installerResource As String = Utilities.Configuration.ReadResourceNameFromInstaller()
        logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, "Installer white label resource: " & If(String.IsNullOrEmpty(installerResource), "UNSET", installerResource) & ".")

        Dim profileResourceName As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.RESOURCE_NAME, WhiteLabelSupport.WhitelabelSection.Theme)
        logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, "Profile white label resource: " & If(String.IsNullOrEmpty(profileResourceName), "UNSET", profileResourceName) & ".")

        ' Prefer profile setting over installer resource.
        Dim resourceName = If(String.IsNullOrEmpty(profileResourceName), installerResource, profileResourceName)

        ' In demo mode no theme file is downloaded.
        If Not ConfigurationService.Instance.IsDemoMode Then
            WhiteLabelSupport.DownloadThemeFile(resourceName, True)
        End If
        'on application start, calculating the EndofDay values
        Utilities.Utils.GMTEndOfDayNY = Utilities.Utils.GetGMTEndOfDayNY()
        Utilities.Utils.GMTEndOfDayNZD = Utilities.Utils.GetGMTEndOfDayNZD()
        DataSource.Initialize(False)

        o_frmConnect = New FrmConnect()
        ' Handlers raised from other threads, such as ShowAgreementScrn, marshal back through this
        ' hidden form.
        ClsGlobalConfig.DelegateForm = o_frmMainThread
        AddHandler o_frmConnect.btnCancel.Click, AddressOf CancelLogin
        AddHandler ClsGlobalConfig.QuickFixEngine.ShowAgreementScrnEvent, AddressOf ShowAgreementScrn

        ' The splash is Nothing when no logo file exists; otherwise it is disposed here, before
        ' the TLS warning and the login dialog appear.
        If Not splash Is Nothing Then
            Dim splashImage As System.Drawing.Image = splash.BackgroundImage
            splash.BackgroundImage = Nothing
            splash.Dispose()
            If splashImage IsNot Nothing Then splashImage.Dispose()
        End If
        If Not tls12Enabled Then
            Dim warning = New Utilities.frmMessage("Compatibility Warning", "Your Windows Version is not up to date, please update to ensure secure communications", MsgBoxStyle.Information)
            warning.ShowDialog()
        End If


        ' Cancel ends Main without reaching Application.Run; any other result continues into the
        ' main window.
        If o_frmConnect.ShowDialog() = DialogResult.Cancel Then
            o_frmConnect.Close()
            Return
        End If

        Try
            Application.Run(o_frmModel)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, ("Application exiting:  " + ex.Message + vbCrLf + ex.StackTrace))
            Application.Exit()
        End Try
    End Sub

    Private Sub InitLogging()
        ' Create the log directory, if it doesn't already exist
        If Not Directory.Exists(LocalStorageService.Instance.LogDirectoryPath) Then
            Directory.CreateDirectory(LocalStorageService.Instance.LogDirectoryPath)
        End If

        o_logLocation = IO.Path.Combine(LocalStorageService.Instance.LogDirectoryPath, "application.log")
        o_activityLogLocation = IO.Path.Combine(LocalStorageService.Instance.LogDirectoryPath, "applicationActivity.log")
        o_auditLogLocation = IO.Path.Combine(LocalStorageService.Instance.LogDirectoryPath, "audit.log")
        Dim logInfo As New FileInfo(o_logLocation)
        ' Only application.log is size-checked; the activity and audit logs are left as they are.
        If logInfo.Exists AndAlso logInfo.Length > LOGFILE_WARNING_SIZE Then
            logInfo.Delete()
        End If
        StartLogger()
        LogStartupInformation()
    End Sub

    Private Function AttemptToForceTLSv12() As Boolean
        Try
            ' Force TLS 1.2 cause not SLL is insure according to PCI
            ' it istn supported for windows xp but does not crash it when envoked
            System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12   '0xc00  is the same as 3072

            logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, "TLS 1.2 enabled for https")
            Return True
        Catch ex As NotSupportedException
            logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, "unabled to use TLS 1.2 for https")
            Return False
        End Try
    End Function

    Private Sub LogVersionInformation(ByVal updater As Updater)
        Dim applicationVersion = Foundation.Utils.GetApplicationVersion()
        Dim requiredVersion = updater.GetRequiredVersion()
        ' IsBeta is True only when a required version exists and the running version is strictly
        ' newer, e.g. 5.2 against a required 5.1. With no required version, or an equal one, it is
        ' False.
        ClsGlobalConfig.IsBeta = If(requiredVersion Is Nothing, False, applicationVersion > requiredVersion)

        logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, "IsBeta currently set to " & ClsGlobalConfig.IsBeta & ".")
    End Sub

    Private Sub StartLogger()
        logger.applicationLogFile = o_logLocation
        logger.auditLogFile = o_auditLogLocation
        logger.activityLogFile = o_activityLogLocation
        logger.logDirectory = GetDataDirectory()
        logger.Init(My.Resources.Resources.application, My.Resources.Resources.webservice, My.Resources.Resources.server, My.Resources.Resources.user)
        logger.Startlogging()
    End Sub

    Private Sub LogStartupInformation()
        'Log 32 or 64 bit for OS version
        Dim bit = If(Foundation.Utils.GetOSArchitecture() = 32, "32-bit", "64-bit")

        logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, "OS = " & Foundation.Utils.GetOSVersion() & " " & Foundation.Utils.GetOSServicePackVersion() & " " & bit)
        logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, Foundation.Utils.GetCurrentTimeZoneInfo())

        logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, "Launch directory = " & GetDataDirectory())
    End Sub
    Private Sub PreInitDefaultWebProxy()
        ' Nothing happens unless the USE_PROXY_SERVER flag is set. When it is, the address, user and
        ' password are read through WhiteLabelStringAESEncrypt and applied as the default web
        ' proxy.
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.USE_PROXY_SERVER) Then
            Dim proxyUser As String = WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.PROXYUSER)
            Dim proxyAddress As String = WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.MARGIN_SERVER_PROXY)
            Dim proxyPassword As String = WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.PROXYPASSWORD)
            Connection.SetWebRequestDefaultProxy(proxyAddress, proxyUser, proxyPassword)
        End If
    End Sub
    ''' <summary>
    ''' Moves settings from the legacy config file into the database, and does nothing when that
    ''' file is absent.
    ''' </summary>
    Public Sub CopySettingsToDatabase(ByVal dba As dbAccess, Optional ByVal deleteconfig As Boolean = True)
        Dim defaultValue As String
        If File.Exists(LocalStorageService.Instance.LegacyConfigFilePath) Then

            For Each item As WhiteLabelSupport.DataBaseItem In System.Enum.GetValues(GetType(WhiteLabelSupport.DataBaseItem))
                ' Enum value 0 is skipped. Every other item is read from the WhitelabelStrings
                ' section, falls back to its PropertyMapping default, and is stored through
                ' WhiteLabelString.
                If Not item = 0 Then
                    defaultValue = CType(WhiteLabelSupport.PropertyMapping(item.ToString).defaultvalue, String)
                    Dim setting As String = Utilities.Configuration.ReadSetting(WhiteLabelSupport.WhitelabelSection.WhitelabelStrings.ToString, item.ToString, defaultValue, "")
                    WhiteLabelSupport.WhiteLabelString(item) = setting
                End If
            Next
            Dim LanguageMapping As String = Utilities.Configuration.ReadSetting(WhiteLabelSupport.WhitelabelSection.Theme.ToString, WhiteLabelSupport.DataBaseItem.LANGUAGE_MAPPING.ToString, WhiteLabelSupport.PropertyMapping(WhiteLabelSupport.DataBaseItem.LANGUAGE_MAPPING.ToString).defaultvalue, "")
            Dim FixThemeResource As String = Utilities.Configuration.ReadSetting(WhiteLabelSupport.WhitelabelSection.Theme.ToString, WhiteLabelSupport.ThemeItem.RESOURCE_NAME.ToString, WhiteLabelSupport.PropertyMapping(WhiteLabelSupport.ThemeItem.RESOURCE_NAME.ToString).DefaultValue, "")
            Dim usenickname As String = Utilities.Configuration.ReadSetting(WhiteLabelSupport.WhitelabelSection.Theme.ToString, WhiteLabelSupport.ThemeItem.UseNickNameLogin.ToString, WhiteLabelSupport.PropertyMapping(WhiteLabelSupport.ThemeItem.UseNickNameLogin.ToString).DefaultValue, "")
            ' These three theme settings are read from the Theme section and written directly with
            ' AddSettingsToDB instead of through WhiteLabelString.
            dba.AddSettingsToDB(WhiteLabelSupport.DataBaseItem.LANGUAGE_MAPPING.ToString, LanguageMapping)
            dba.AddSettingsToDB(WhiteLabelSupport.ThemeItem.RESOURCE_NAME.ToString, FixThemeResource)
            dba.AddSettingsToDB(WhiteLabelSupport.ThemeItem.UseNickNameLogin.ToString, usenickname.ToString)
            ' With deleteconfig False the legacy file stays, so a later call migrates it again;
            ' Main passes True.
            If deleteconfig Then
                Utilities.Configuration.DeleteConfigFile()
            End If
        End If
    End Sub
    Private Sub BuildDataBaseTables(ByVal a As Assembly)
        Dim dbinfo As DbData.dbInfo = New dbSqliteInfo
        dbinfo.DatabaseName = "modelTraderPlugin.db3"
        dbinfo.DataSource = LocalStorageService.Instance.DatabasePath
        WhiteLabelSupport.o_dbaccess = DbData.dbAccess.GetInstance(dbinfo)
        Try
            ' A failure while altering tables is only logged, and startup continues with the
            ' database as it is.
            dbinfo.AlterTables(a, WhiteLabelSupport.o_dbaccess.ProviderConnection)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, "BuildDataBaseTables!!!!!!  " & ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub
    Private Sub ShowAgreementScrn()
        ' The agreement event can be raised off the UI thread. In that case the method calls
        ' itself again through Invoke on the hidden form, and that second call takes the Else
        ' branch.
        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New ShowAgrtScrnDelegate(AddressOf ShowAgreementScrn)
            ClsGlobalConfig.DelegateForm.Invoke(d)
        Else
            Dim agreementURL = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.HUB_AGREEMENT_URL, "")

            Dim agrtScrn As New frmAgreementScrn
            agrtScrn.AgreementURL = agreementURL
            ' Accepting continues the session with a trading session status request. Any other
            ' result disconnects, closes the login dialog and exits the application.
            If agrtScrn.ShowDialog() = DialogResult.OK Then
                ClsGlobalConfig.QuickFixEngine.SendTradingSessionStatusRequest()
            Else
                ClsGlobalConfig.QuickFixEngine.Disconnect("Agreement not accepted, clicked on Close")
                o_frmConnect.Close()
                Application.Exit()
            End If
        End If
    End Sub
    Private Function ShowNevronSplash() As NLayeredWindow
        Dim logoPath As String = LocalStorageService.Instance.LogoPath
        ' Returns Nothing when the logo file is missing, and Main skips disposal in that case.
        If Not File.Exists(logoPath) Then Return Nothing

        Dim splash As New NLayeredWindow()
        splash.Moveable = False
        splash.BackgroundImage = System.Drawing.Image.FromFile(logoPath)
        ' The splash is centred on the screen that contains the mouse cursor, which matters when
        ' there are several monitors.
        splash.ShowWindow(LayoutUtil.GetCenteredCoordinates(Screen.FromPoint(Cursor.Position), splash.BackgroundImage.Size))
        splash.Focus()
        splash.BringToFront()
        Return splash
    End Function

    Function GetDataDirectory() As String
        Return Application.StartupPath
    End Function
    Private Sub SetGlobals()
        ' The UI culture comes from the LanguageMapping setting, so Main has already run
        ' CreateLanguageMapping before this call.
        My.Application.ChangeUICulture(Utilities.Utils.GetMappedLanguage(WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.LANGUAGE_MAPPING)))
        ClsGlobalConfig.Initialize()
        ' A sell-out for any user triggers a new trade summary request for the current trade date,
        ' because the userid is ignored.
        AddHandler ClsGlobalConfig.ClientManager.SellOutEvent, AddressOf Sellout
    End Sub
    Private Sub Sellout(userid As String)
        InitializeApp.RequestTradeSummary()
    End Sub

    Public Sub RequestTradeSummary()

        Dim ReceivedTradesDelegate As New Connection.ReceivedTradesEventHandler(AddressOf OnTradeSummaryCompleted)
        ' Start and end are the same date, so the request covers a single trade date.
        Dim targetdate As Date = GetCurrentTradeDate()
        RequestTradeSummary(ReceivedTradesDelegate, targetdate, targetdate)

    End Sub
    Public Sub RequestTradeSummary(ByVal callback As Connection.ReceivedTradesEventHandler, ByVal startdate As Date, ByVal enddate As Date)
        Try
            Dim AllocationRequest As New DatePeriod
            AllocationRequest.beginSpecified = True
            AllocationRequest.endSpecified = True
            AllocationRequest.begin = startdate
            AllocationRequest.end = enddate
            Dim filter As New Utilities.TradeSummaryFilter
            filter.summaryPeriod = AllocationRequest
            ' Only Hedge mode sets isHedgeRequest; other modes leave the filter at its default.
            If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.Hedge Then
                filter.isHedgeRequest = True
            End If
            Dim requestParam As New Utilities.tradeSummaryRequest
            requestParam.filter = filter
            ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.TradeSummary, requestParam)
            ' Removing the callback before adding it keeps it subscribed once, even when several
            ' requests go out before a response arrives. The handler is attached after the request
            ' is sent.
            RemoveHandler ClsGlobalConfig.Connection.ReceivedTrades, callback
            AddHandler ClsGlobalConfig.Connection.ReceivedTrades, callback
        Catch ex As Exception
            logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, ("Exception in frmMain/RequestTradeSummary: " + ex.Message + vbCrLf + ex.StackTrace))
        End Try
    End Sub

    Public Function ActiveClient() As Processing.Client
        Return ClsGlobalConfig.ClientManager.ActiveClient
    End Function
    Private Function GetCurrentTradeDate() As Date
        Dim targetdate As Date = Utilities.QuickFixEngine.ServerTime
        ' Hours at or past the value from FivePMInGMT roll over to the next day. For example, if
        ' it returned 21, a server time of 22:10 gives tomorrow's date and 20:59 gives today's.
        If targetdate.Hour >= Utilities.Utils.FivePMInGMT() Then
            targetdate = targetdate.AddDays(1)
        End If
        Return targetdate
    End Function

    Private Sub OnTradeSummaryCompleted(ByRef response As tradeSummaryResponse)
        Try
            ' The handler removes itself first, so each request gets one callback. Only this
            ' handler removes itself; callbacks passed to the other overload stay attached.
            RemoveHandler ClsGlobalConfig.Connection.ReceivedTrades, AddressOf OnTradeSummaryCompleted
            ' GetCurrentTradeDate is evaluated again here, so it uses the server time at the
            ' moment the response arrives.
            ActiveClient.AddDoneTrades(response, GetCurrentTradeDate)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.eLoggerMessageType_ApplicationMessage, "Exception in frmMain/OnTradeSumaryCompleted: " & ex.Message + vbCrLf + ex.StackTrace)
            logger.AddLine(logger.MessageType.eLoggerMessageType_Error, ex.ToString)
        End Try
    End Sub

    Private Sub CancelLogin(ByVal sender As Object, ByVal e As EventArgs)
        ClsGlobalConfig.QuickFixEngine.Disconnect("User cancelled login")
    End Sub
    Private Sub CreateLanguageMapping()
        Dim langSetting = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.LANGUAGE_MAPPING)
        ' An empty setting leaves o_languageMapping unchanged.
        If langSetting.Length > 0 Then

            Dim mappings() As String
            Dim mapping() As String
            ' Split with no delimiter separates the setting on spaces. For "en=en-US fr=fr-FR"
            ' this gives two tokens, mapping en to en-US and fr to fr-FR.
            mappings = Split(langSetting)
            For i As Integer = 0 To mappings.Length - 1

                mapping = mappings(i).Split("=")
                ' Tokens without "=" are skipped. For "a=b=c" only a to b is stored, and a
                ' repeated key overwrites the earlier value.
                If mapping.Length > 1 Then
                    Utilities.Utils.o_languageMapping(mapping(0)) = mapping(1)
                End If
            Next
        End If

    End Sub

End Module
