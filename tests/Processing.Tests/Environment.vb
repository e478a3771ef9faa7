Imports System.Reflection
Imports System.Windows.Forms
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports Utilities

Namespace Global.Processing.Tests
    ''' <summary>
    ''' One temporary folder per run holding the settings database, the stand-in trading server on
    ''' free ports, and the program's delegate form, whose own thread runs its message loop.
    ''' </summary>
    <SetUpFixture>
    Public Class TestEnvironment
        Public Shared Folder As String
        Public Shared Web As TradingServer.WebServer
        Public Shared Fix As TradingServer.FixServer
        Public Shared FixPort As Integer
        Public Shared OrdersGrid As NDataGridView
        Public Shared PositionGrid As HierarchicalGrid.HierarchicalGridView
        Public Shared SessionsLoggedIn As Integer
        Private Shared _ticker As System.Threading.Timer
        Private Shared _loggedOn As Boolean?

        <OneTimeSetUp>
        Public Sub StartUp()
            Folder = Path.Combine(Path.GetTempPath(), "processing" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(Folder)
            Dim context As New LocalStorageServiceContext With {.FileManager = New Foundation.WindowsFileManager(), .ProductName = "LanroTra",
                .ExecutableName = "LanroTra.exe", .AppDataRootDirectory = Path.Combine(Folder, "appdata"),
                .InstallationDirectory = Path.Combine(Folder, "installer"), .LegacyAppDataDirectory = Path.Combine(Folder, "legacy")}
            Dim storage As New LocalStorageService(context)
            GetType(LocalStorageService).GetField("_instance", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, storage)
            storage.Initialize()
            Utils.InitializeDataBase(storage.LocalStorageDirectory & Path.DirectorySeparatorChar)
            Dim info As New DbData.dbSqliteInfo With {.DatabaseName = "modelTraderPlugin.db3", .DataSource = storage.DatabasePath}
            info.AlterTables(GetType(Program).Assembly, WhiteLabelSupport.o_dbaccess.ProviderConnection)
            WhiteLabelSupport.InitializeProperties()

            Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
            Dim data = TradingServer.ServerData.Load(Path.Combine(dir, "ServerData.xml"))
            Dim trading As New TradingServer.Trading(data, New TradingServer.Market(data))
            Web = New TradingServer.WebServer(trading, "127.0.0.1", FreePort(), Path.Combine(dir, "Feeds.xml"))
            Web.Start()
            FixPort = FreePort()
            Fix = New TradingServer.FixServer(trading, Web.BaseUrl, "127.0.0.1", FixPort, "STANDIN", dir)
            Fix.Start()
            _ticker = New System.Threading.Timer(Sub(s)
                                                     trading.Tick()
                                                     Fix.PublishRates()
                                                 End Sub, Nothing, 200, 200)

            Dim ready As New ManualResetEvent(False)
            Dim ui As New Thread(Sub()
                                     Dim form As New Form()
                                     Dim handle = form.Handle
                                     ClsGlobalConfig.DelegateForm = form
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
            ui.IsBackground = True
            ui.Start()
            ready.WaitOne()
        End Sub

        <OneTimeTearDown>
        Public Sub ShutDown()
            _ticker.Dispose()
            QuickFixEngine.GetInstance().Disconnect("tests done", True)
            Fix.Stop()
            Web.Stop()
        End Sub

        ''' <summary>
        ''' Logs user demo on to the stand-in server once per run, the way the program's start, the
        ''' main form and the connect form join the connection: margin on, the managers and
        ''' blotters created, the server's addresses typed in, the FIX trade-session event handed
        ''' to the connection; the connection's own test logon then initializes the user. True when
        ''' SessionsLoggedInEvent came.
        ''' </summary>
        Public Shared Function LogOn() As Boolean
            If _loggedOn.HasValue Then Return _loggedOn.Value
            WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.USING_MARGIN) = True
            ClsGlobalConfig.Initialize()
            OnUiThread(Sub()
                           Dim chartContainer = ClsGlobalConfig.ChartContainer
                           Dim clients = ClsGlobalConfig.ClientManager
                           Dim connection = ClsGlobalConfig.Connection
                           BuildGrids()
                       End Sub)
            ClsGlobalConfig.TargetCompId = "STANDIN"
            ClsGlobalConfig.QuickFixEngine.RunningDirectory = AppDomain.CurrentDomain.BaseDirectory
            Dim conn As Connection = ClsGlobalConfig.Connection
            Connection.Session = New session With {.userID = "demo"}
            conn.Server = "127.0.0.1"
            conn.StreamPort = FixPort.ToString()
            conn.UseSSL = False
            ClsGlobalConfig.MarginUrl = Web.BaseUrl & "/webservice/request"
            conn.Password = "demo123"
            AddHandler ClsGlobalConfig.QuickFixEngine.FixLogOnAndTradeSsnOpenEvent, AddressOf conn.OnFixLogonAndTradeSsnOpen
            AddHandler conn.SessionsLoggedInEvent, Sub() Interlocked.Increment(SessionsLoggedIn)
            _loggedOn = conn.LogOnUnitTest("Logon to the stand-in trading server failed") AndAlso SessionsLoggedIn > 0
            Return _loggedOn.Value
        End Function

        ''' <summary>
        ''' The main form's blotters: grids with the columns its designer gives them, handed to the
        ''' grid manager as the form does before logon.
        ''' </summary>
        Private Shared Sub BuildGrids()
            Dim grids As ClsDisplayGridManager = ClsGlobalConfig.GridManager
            grids.AddEventHandlers()
            OrdersGrid = NewGrid(New NDataGridView With {.Name = "Orders"}, "Orders", "id", "currency", "vs", "ordertype", "buysell", "limitrate", "stoprate", "amount",
                                 "vwap", "amountfilled", "status", "submittedtime", "updatedtime", "tenor", "expiration", "discretion", "userId", "-cancel", "orderid")
            grids.BuildTradeDisplay(OrdersGrid, New NDockingPanel())
            PositionGrid = NewGrid(New HierarchicalGrid.HierarchicalGridView With {.Name = "PositionGrid"}, "PositionGrid", "id", "+currency", "amount", "vwap",
                                   "takeprofitrate", "stoplossrate", "profitloss", "profitlosshome", "unrealized", "unrealizedhome", "unrealizedhomepip",
                                   "marginreq", "account", "-closeposition", "-protection")
            grids.BuildPositionDisplay(PositionGrid, New NDockingPanel())
            grids.BuildDoneTradesDisplay(NewGrid(New HierarchicalGrid.HierarchicalGridView With {.Name = "DoneGrid"}, "DoneGrid", "*id", "buysell", "currency",
                                                 "vs", "amount", "rate", "tenor", "valuedate", "tradetime", "account", "commission", "commissionMM", "userId"))
            grids.BuildAlertDisplay(NewGrid(New NDataGridView With {.Name = "alertGrid"}, "Alert", "name", "currency", "conditionvalue", "enabled", "alert"), New NDockingPanel())
        End Sub

        ''' <summary>
        ''' Adds a column per name, named and bound as name and suffix: a text column, or with a
        ''' leading - a button column, + an image tree column, * a tree column.
        ''' </summary>
        Private Shared Function NewGrid(Of T As DataGridView)(grid As T, suffix As String, ParamArray names() As String) As T
            For Each name As String In names
                Dim column As DataGridViewColumn
                Select Case name(0)
                    Case "-"c : column = New DataGridViewDisableButtonColumn()
                    Case "+"c : column = New HierarchicalGrid.HierarchicalGridImageColumn()
                    Case "*"c : column = New HierarchicalGrid.HierarchicalGridColumn()
                    Case Else : column = New DataGridViewTextBoxColumn()
                End Select
                column.Name = name.TrimStart("-"c, "+"c, "*"c) & suffix
                column.DataPropertyName = column.Name
                grid.Columns.Add(column)
            Next
            Return grid
        End Function

        Private Shared Function FreePort() As Integer
            Dim listener As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
            listener.Start()
            Dim port As Integer = CType(listener.LocalEndpoint, System.Net.IPEndPoint).Port
            listener.Stop()
            Return port
        End Function

        ''' <summary>
        ''' Waits until the condition holds, at most twenty seconds.
        ''' </summary>
        Public Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
            Dim until As Date = Now.AddSeconds(20)
            Do Until condition()
                If Now > until Then Return False
                Thread.Sleep(50)
            Loop
            Return True
        End Function

        ''' <summary>
        ''' Runs the action on the delegate form's thread, as the program's UI code runs.
        ''' </summary>
        Public Shared Sub OnUiThread(action As Action)
            ClsGlobalConfig.DelegateForm.Invoke(action)
        End Sub
    End Class
End Namespace
