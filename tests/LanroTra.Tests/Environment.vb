Imports System.Reflection
Imports Utilities

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' One run of the program per test run: the stand-in trading server on free ports, a clean
    ''' profile in a temporary folder, and the program's own Main on a thread of its own, which
    ''' stops at the login dialog.
    ''' </summary>
    <SetUpFixture>
    Public Class TestEnvironment
        Public Shared Folder As String
        Public Shared Trading As TradingServer.Trading
        Public Shared Web As TradingServer.WebServer
        Public Shared FixPort As Integer
        Public Shared Connect As FrmConnect
        Private Shared _fix As TradingServer.FixServer
        Private Shared _ticker As System.Threading.Timer
        Private Shared _main As FrmMain

        <OneTimeSetUp>
        Public Sub StartUp()
            Folder = Path.Combine(Path.GetTempPath(), "lanrotra" & Guid.NewGuid().ToString("N"))
            Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
            Dim data = TradingServer.ServerData.Load(Path.Combine(dir, "ServerData.xml"))
            Trading = New TradingServer.Trading(data, New TradingServer.Market(data))
            Web = New TradingServer.WebServer(Trading, "127.0.0.1", FreePort(), Path.Combine(dir, "Feeds.xml"))
            Web.Start()
            FixPort = FreePort()
            _fix = New TradingServer.FixServer(Trading, Web.BaseUrl, "127.0.0.1", FixPort, "STANDIN", dir)
            _fix.Start()
            _ticker = New System.Threading.Timer(Sub(s)
                                    Trading.Tick()
                                    _fix.PublishRates()
                                End Sub, Nothing, 500, 500)

            PrepareProfile(Folder)

            Dim program As New Thread(Sub() AppDomain.CurrentDomain.ExecuteAssembly(Path.Combine(dir, "LanroTra.exe")))
            program.IsBackground = True
            program.SetApartmentState(ApartmentState.STA)
            program.Start()
            Connect = WaitForForm(Of FrmConnect)()
            ' The report templates lie beside the program, which Main takes for the process's folder.
            Utils.DataDirectory = dir
        End Sub

        <OneTimeTearDown>
        Public Sub ShutDown()
            If _main IsNot Nothing Then
                ' The main window's own close ends the process (CloseTests runs it in a child
                ' process); here the FIX session ends and the program's message loop stops.
                ClsGlobalConfig.QuickFixEngine.Disconnect("tests done", True)
                RemoveHandler _main.FormClosing, CType([Delegate].CreateDelegate(GetType(FormClosingEventHandler), _main, "frmModel_FormClosing"), FormClosingEventHandler)
                _main.Invoke(Sub() Application.ExitThread())
            End If
            _ticker.Dispose()
            _fix.Stop()
            Web.Stop()
        End Sub

        ''' <summary>
        ''' A clean profile under the folder, set up as start.sh sets up the program's: debug mode
        ''' in Mono's registry files, and the server's comp ID in a legacy config file that the
        ''' program takes into its settings. The process that runs the program here is not the
        ''' program's own, so the storage is given the program's names and folder.
        ''' </summary>
        Public Shared Sub PrepareProfile(folder As String)
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(folder, "registry"))
            Dim key As String = Path.Combine(folder, "registry", "LocalMachine", "software", "obmelor", "viking")
            Directory.CreateDirectory(key)
            File.WriteAllText(Path.Combine(key, "values.xml"), "<values><value name=""debugLevel"" type=""string"">1</value></values>")
            Dim profile As String = Path.Combine(folder, "LanroTra", "profiles", "default")
            Directory.CreateDirectory(profile)
            File.WriteAllText(Path.Combine(profile, "LanroTra.exe.config"),
                              "<configuration><WhitelabelStrings><add key=""TARGET_COMP_ID"" value=""STANDIN"" /></WhitelabelStrings></configuration>")
            Dim context As New LocalStorageServiceContext With {.FileManager = New Foundation.WindowsFileManager(), .ProductName = "LanroTra",
                .ExecutableName = "LanroTra.exe", .AppDataRootDirectory = folder, .InstallationDirectory = AppDomain.CurrentDomain.BaseDirectory,
                .LegacyAppDataDirectory = Path.Combine(folder, "legacy")}
            GetType(LocalStorageService).GetField("_instance", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New LocalStorageService(context))
        End Sub

        ''' <summary>
        ''' Logs user demo on through the login dialog once per run, with the stand-in's addresses
        ''' typed in; the main window it opens.
        ''' </summary>
        Public Shared Function MainWindow() As FrmMain
            If _main Is Nothing Then
                _main = LogOn(Connect, FixPort, Web.BaseUrl, "demo", "demo123")
                WaitFor(Function() ClsGlobalConfig.Loaded)
            End If
            Return _main
        End Function

        Public Shared Function LogOn(connect As FrmConnect, port As Integer, url As String, user As String, password As String) As FrmMain
            WaitFor(Function() Member(Of Boolean)(connect, "isloaded"))
            connect.Invoke(Sub()
                               Find(connect, "cmbServer").Text = "127.0.0.1"
                               Find(connect, "txtStreamPort").Text = CStr(port)
                               Find(connect, "cmbMargin").Text = url & "/webservice/request"
                               Find(connect, "txtUserID").Text = user
                               Find(connect, "TextBoxPassword").Text = password
                           End Sub)
            connect.BeginInvoke(Sub() CType(Find(connect, "btnConnect"), Button).PerformClick())
            ' A user who has not accepted the hub's agreement is shown it first.
            Dim main As FrmMain = Nothing
            WaitFor(Function()
                        Dim agreement = OpenForms().OfType(Of frmAgreementScrn).FirstOrDefault(Function(f) Shown(f))
                        If agreement IsNot Nothing Then agreement.Invoke(Sub() CType(Find(agreement, "btnOK"), Button).PerformClick())
                        main = OpenForms().OfType(Of FrmMain).FirstOrDefault(Function(f) Shown(f))
                        Return main IsNot Nothing
                    End Function)
            Return main
        End Function

        ''' <summary>
        ''' Clicks a command of the main window as the user does, without waiting for a dialog it
        ''' opens, and returns the new form of the type named, once it shows.
        ''' </summary>
        Public Shared Function Click(main As FrmMain, command As String, Optional formType As String = Nothing) As Form
            Dim before As Form() = OpenForms()
            main.BeginInvoke(Sub() Member(Of Nevron.UI.WinForm.Controls.NCommand)(main, command).PerformClick())
            If formType Is Nothing Then
                main.Invoke(Sub() Application.DoEvents())
                Return Nothing
            End If
            Dim found As Form = Nothing
            WaitFor(Function()
                        found = OpenForms().FirstOrDefault(Function(f) Shown(f) AndAlso f.GetType().Name = formType AndAlso Not before.Contains(f))
                        Return found IsNot Nothing
                    End Function)
            Return found
        End Function

        Public Shared Function Find(form As Control, name As String) As Control
            Return form.Controls.Find(name, True).Single()
        End Function

        ''' <summary>
        ''' A member that the form's designer keeps for the form itself.
        ''' </summary>
        Public Shared Function Member(Of T)(owner As Object, name As String) As T
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public
            Dim p As PropertyInfo = owner.GetType().GetProperty(name, flags)
            If p IsNot Nothing Then Return CType(p.GetValue(owner), T)
            Return CType(owner.GetType().GetField(name, flags).GetValue(owner), T)
        End Function

        ''' <summary>
        ''' The first visible open form of the type, waited for at most twenty seconds.
        ''' </summary>
        Public Shared Function WaitForForm(Of T As Form)(Optional except As Form() = Nothing) As T
            Dim found As T = Nothing
            WaitFor(Function()
                        found = OpenForms().OfType(Of T)().FirstOrDefault(Function(f) Shown(f) AndAlso (except Is Nothing OrElse Not except.Contains(f)))
                        Return found IsNot Nothing
                    End Function)
            Return found
        End Function

        ''' <summary>
        ''' A form is shown once its Load has run; Mono makes it visible before that.
        ''' </summary>
        Public Shared Function Shown(form As Form) As Boolean
            Dim loaded As FieldInfo = GetType(Form).GetField("is_loaded", BindingFlags.Instance Or BindingFlags.NonPublic)
            Return form.Visible AndAlso (loaded Is Nothing OrElse CBool(loaded.GetValue(form)))
        End Function

        ''' <summary>
        ''' The open forms, read from a test thread while the program's thread may open or close one
        ''' (the read is taken again when that changes the list under it).
        ''' </summary>
        Public Shared Function OpenForms() As Form()
            Do
                Try
                    Return Application.OpenForms.Cast(Of Form).ToArray()
                Catch ex As InvalidOperationException
                End Try
            Loop
        End Function

        Public Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
            Dim until As Date = Now.AddSeconds(20)
            Do Until condition()
                If Now > until Then Return False
                Thread.Sleep(50)
            Loop
            Return True
        End Function

        Public Shared Function FreePort() As Integer
            Dim listener As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
            listener.Start()
            Dim port As Integer = CType(listener.LocalEndpoint, System.Net.IPEndPoint).Port
            listener.Stop()
            Return port
        End Function
    End Class
End Namespace
