Imports System.Reflection

Namespace Global.Utilities.Tests
    ''' <summary>
    ''' One temporary folder per run: a profile service over it (set as the program's instance,
    ''' whose default reads the installer beside the entry program), the settings database, and
    ''' the stand-in trading server on free ports.
    ''' </summary>
    <SetUpFixture>
    Public Class TestEnvironment
        ''' <summary>
        ''' Root folder for the run; tests make their own subfolders beneath it.
        ''' </summary>
        Public Shared Folder As String
        Public Shared Web As TradingServer.WebServer
        Public Shared Fix As TradingServer.FixServer
        Public Shared FixPort As Integer
        ''' <summary>
        ''' Kept in a field so ShutDown can dispose it.
        ''' </summary>
        Private Shared _ticker As Timer

        ''' <summary>
        ''' Every directory sits under the given root, so a test can build a separate profile tree
        ''' by passing its own folder.
        ''' </summary>
        Public Shared Function Context(root As String) As LocalStorageServiceContext
            Return New LocalStorageServiceContext With {.FileManager = New Foundation.WindowsFileManager(), .ProductName = "LanroTra",
                .ExecutableName = "LanroTra.exe", .AppDataRootDirectory = Path.Combine(root, "appdata"),
                .InstallationDirectory = Path.Combine(root, "installer"), .LegacyAppDataDirectory = Path.Combine(root, "legacy")}
        End Function

        <OneTimeSetUp>
        Public Sub StartUp()
            ' The "N" format is 32 hex digits with no dashes, which gives each run its own folder
            ' name.
            Folder = Path.Combine(Path.GetTempPath(), "utilities" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(Folder)
            Dim storage As New LocalStorageService(Context(Folder))
            ' The private shared field is overwritten by reflection before Initialize, so the
            ' singleton is this service over the temporary folder.
            GetType(LocalStorageService).GetField("_instance", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, storage)
            storage.Initialize()

            ' The directory is passed with a trailing separator.
            Utils.InitializeDataBase(storage.LocalStorageDirectory & Path.DirectorySeparatorChar)
            Dim info As New DbData.dbSqliteInfo With {.DatabaseName = "modelTraderPlugin.db3", .DataSource = storage.DatabasePath}
            ' Table changes are applied before InitializeProperties reads settings from the
            ' database.
            info.AlterTables(GetType(Program).Assembly, WhiteLabelSupport.o_dbaccess.ProviderConnection)
            WhiteLabelSupport.InitializeProperties()

            Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
            Dim data = TradingServer.ServerData.Load(Path.Combine(dir, "ServerData.xml"))
            Dim trading As New TradingServer.Trading(data, New TradingServer.Market(data))
            Web = New TradingServer.WebServer(trading, "127.0.0.1", FreePort(), Path.Combine(dir, "Feeds.xml"))
            Web.Start()
            FixPort = FreePort()
            ' The FIX server is told the web server's URL and answers as STANDIN, the target that
            ' QuickFixEngineTests logs on to.
            Fix = New TradingServer.FixServer(trading, Web.BaseUrl, "127.0.0.1", FixPort, "STANDIN", dir)
            Fix.Start()
            ' Every 200 ms, starting after 200 ms, the market moves and rates go out; the
            ' market-data test waits for these.
            _ticker = New Timer(Sub(s)
                                    trading.Tick()
                                    Fix.PublishRates()
                                End Sub, Nothing, 200, 200)
        End Sub

        <OneTimeTearDown>
        Public Sub ShutDown()
            ' The ticker stops first, so no tick runs against servers that are shutting down; the
            ' client disconnects before the FIX server stops.
            _ticker.Dispose()
            QuickFixEngine.GetInstance().Disconnect("tests done", True)
            Fix.Stop()
            Web.Stop()
        End Sub

        Private Shared Function FreePort() As Integer
            ' Port 0 lets the operating system pick a free port; the listener is closed again at
            ' once, so the server can take the port.
            Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            listener.Start()
            Dim port As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
            listener.Stop()
            Return port
        End Function

        ''' <summary>
        ''' Waits until the condition holds, at most ten seconds.
        ''' </summary>
        Public Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
            ' Polls every 50 ms and returns False on timeout instead of throwing, so callers
            ' decide whether a timeout fails the test.
            Dim until As Date = Now.AddSeconds(10)
            Do Until condition()
                If Now > until Then Return False
                Thread.Sleep(50)
            Loop
            Return True
        End Function
    End Class
End Namespace
