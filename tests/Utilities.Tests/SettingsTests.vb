Namespace Global.Utilities.Tests
    ''' <summary>
    ''' Settings in the profile database, profile directories, and the web-service client.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class SettingsTests
        <Test>
        Public Sub SettingIsStoredReadBackAndOverridden()
            ' "5" is the value the database holds after TestEnvironment's set-up.
            Assert.That(WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.NOTIFICATION_INTERVAL), [Is].EqualTo("5"))

            WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.NOTIFICATION_INTERVAL) = 7
            ' The values are reloaded from the database, so the read below proves the value was
            ' stored, not only cached.
            WhiteLabelSupport.InitializeProperties()
            Assert.That(WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.NOTIFICATION_INTERVAL), [Is].EqualTo(7))

            WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.NOTIFICATION_INTERVAL) = 9
            WhiteLabelSupport.InitializeProperties()
            Assert.That(WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.NOTIFICATION_INTERVAL), [Is].EqualTo(9))
            ' After two writes exactly one row has the name, so the second write replaced the
            ' first instead of adding another row.
            Assert.That(WhiteLabelSupport.o_dbaccess.GetAllSettings().Count(Function(s) s.name = "NOTIFICATION_INTERVAL"), [Is].EqualTo(1))
        End Sub

        ''' <summary>
        ''' Database rows, theme.xml keys, white-label sections and FIX property keys are the members'
        ''' names (ToString); a second name of the same value would make Mono print either one.
        ''' </summary>
        <Test>
        Public Sub EverySettingIsStoredUnderItsOwnName()
            For Each settingEnum In {GetType(WhiteLabelSupport.DataBaseItem), GetType(WhiteLabelSupport.WhiteLabelItem), GetType(WhiteLabelSupport.ThemeItem), GetType(WhiteLabelSupport.WhitelabelSection), GetType(WhiteLabelSupport.CustStatFooterSection)}
                For Each name In [Enum].GetNames(settingEnum)
                    ' Parsing a name and printing it back must give the same name; with two
                    ' members of equal value, one name would come back as the other.
                    Assert.That([Enum].Parse(settingEnum, name).ToString(), [Is].EqualTo(name))
                Next
            Next
        End Sub

        <Test>
        Public Sub NewProfileIsLaidOutFromTheInstallerAndFoundAgain()
            ' A separate root for this test, so the installer and profile folders it makes don't
            ' touch the run's main profile.
            Dim root As String = Path.Combine(TestEnvironment.Folder, "profiles" & Guid.NewGuid().ToString("N"))
            Dim installer As String = Path.Combine(root, "installer")
            Directory.CreateDirectory(Path.Combine(installer, LocalStorageService.LAYOUT_DIRECTORY))
            For Each name In {LocalStorageService.THEME_FILE, LocalStorageService.DATABASE_FILE, LocalStorageService.ICON_FILE, LocalStorageService.LOGO_FILE, Path.Combine(LocalStorageService.LAYOUT_DIRECTORY, "Trading.xml")}
                ' Each file holds its own name as content, so a copy can be traced back to the
                ' file it came from.
                File.WriteAllText(Path.Combine(installer, name), name)
            Next

            Dim storage As New LocalStorageService(TestEnvironment.Context(root))
            storage.Initialize()
            storage.SetProfilePathForUser("alice")
            ' The user's profile must be a folder of its own, not the default one.
            Assert.That(storage.ProfileDirectory, [Is].Not.EqualTo("default"))
            ' The profile's database is a copy of the installer's, as its content shows.
            Assert.That(File.ReadAllText(storage.DatabasePath), [Is].EqualTo(LocalStorageService.DATABASE_FILE))
            Assert.That(File.Exists(Path.Combine(storage.LayoutDirectoryPath, "Trading.xml")), [Is].True)

            ' A second service over the same root, without Initialize, must resolve the same
            ' profile directory and theme path that the first one chose.
            Dim again As New LocalStorageService(TestEnvironment.Context(root))
            Assert.That(again.ProfileDirectory, [Is].EqualTo(storage.ProfileDirectory))
            Assert.That(again.ThemeFilePath, [Is].EqualTo(storage.ThemeFilePath))
        End Sub

        <Test>
        Public Sub RetailWrapperLogsInAndGetsTheTradeSummary()
            ' In synchronous mode the call fills its output argument before returning, so login
            ' can be read straight after it.
            RetailWrapper.Mode = RetailWrapper.mode_t.Synchronous
            RetailWrapper.ServerUrl = TestEnvironment.Web.BaseUrl & "/webservice/request"
            Dim login As loginResponse = Nothing
            RetailWrapper.wLogin(New loginRequest With {.userID = "demo", .password = "demo123", .loginType = loginRequestLoginType.userID}, login)
            Assert.That(login.sessionTicket, [Is].Not.Empty)

            ' Later requests carry the user id and the ticket from the login.
            RetailWrapper.wSessionValue = New session With {.userID = "demo", .sessionTicket = login.sessionTicket}
            Dim summary As tradeSummaryResponse = Nothing
            RetailWrapper.RequestTradeSummary(New tradeSummaryRequest(), summary)
            Assert.That(summary.userID, [Is].EqualTo("demo"))
            ' The count must match the array, and a Nothing array counts as 0 trades.
            Assert.That(summary.nbTradesFound, [Is].EqualTo(If(summary.trade Is Nothing, 0, summary.trade.Length)))
        End Sub

        <Test>
        Public Sub EncryptedPasswordLogsIn()
            Dim encrypted As String = Nothing
            Dim done As New ManualResetEvent(False)
            Dim encrypter As New E2EE.E2EEPasswordEncrypter("demo", New E2EE.E2EEWebServiceParameterRetriever(New Uri(TestEnvironment.Web.BaseUrl & "/fxtrades/E2EEServlet")), New E2EE.CurrenexAPIWrapper())
            encrypter.BeginEncryptPassword("demo123", Sub(value)
                                                          encrypted = value
                                                          done.Set()
                                                      End Sub)
            ' The result comes back through the callback, so the test waits up to ten seconds on
            ' the event.
            Assert.That(done.WaitOne(10000), [Is].True)
            Assert.That(encrypted, [Is].Not.Empty.And.Not.EqualTo("demo123"))

            RetailWrapper.Mode = RetailWrapper.mode_t.Synchronous
            RetailWrapper.ServerUrl = TestEnvironment.Web.BaseUrl & "/webservice/request"
            Dim login As loginResponse = Nothing
            ' The server must accept the encrypted string in place of the plain password.
            RetailWrapper.wLogin(New loginRequest With {.userID = "demo", .password = encrypted, .loginType = loginRequestLoginType.userID}, login)
            Assert.That(login.sessionTicket, [Is].Not.Empty)
        End Sub

        <Test>
        Public Sub LegacyProfileFillsTheDefaultProfileThatNewProfilesCopy()
            ' No installer folder is made here, so anything that lands in a profile can only come
            ' from the legacy folder.
            Dim root As String = Path.Combine(TestEnvironment.Folder, "legacy" & Guid.NewGuid().ToString("N"))
            Dim legacy As String = Path.Combine(root, "legacy")
            Directory.CreateDirectory(Path.Combine(legacy, LocalStorageService.LAYOUT_DIRECTORY))
            For Each name In {LocalStorageService.THEME_FILE, LocalStorageService.DATABASE_FILE, Path.Combine(LocalStorageService.LAYOUT_DIRECTORY, "Trading.xml")}
                File.WriteAllText(Path.Combine(legacy, name), "legacy " & name)
            Next
            ' The path follows Context's layout: appdata under the root, then the product name and
            ' then the profiles folder.
            Dim profiles As String = Path.Combine(root, "appdata", "LanroTra", LocalStorageService.PROFILES_DIRECTORY)
            Directory.CreateDirectory(profiles)
            ' A last-profile file naming alice is written, so Initialize starts out with an
            ' existing profile folder.
            File.WriteAllText(Path.Combine(profiles, LocalStorageService.LAST_PROFILE), "alice")

            Dim storage As New LocalStorageService(TestEnvironment.Context(root))
            storage.Initialize()
            ' Initialize copies the legacy files, so the database content carries the "legacy "
            ' prefix.
            Assert.That(File.ReadAllText(storage.DatabasePath), [Is].EqualTo("legacy " & LocalStorageService.DATABASE_FILE))
            storage.SetProfilePathForUser("bob")
            ' The new user bob gets the same legacy content, copied from the default profile.
            Assert.That(File.ReadAllText(storage.DatabasePath), [Is].EqualTo("legacy " & LocalStorageService.DATABASE_FILE))
            Assert.That(File.Exists(Path.Combine(storage.LayoutDirectoryPath, "Trading.xml")), [Is].True)
        End Sub

        <Test>
        Public Sub UserSetThemeEntriesAreCarriedIntoTheNewTheme()
            Dim userFile As String = Path.Combine(TestEnvironment.Folder, "usertheme" & Guid.NewGuid().ToString("N") & ".xml")
            Dim hubFile As String = Path.Combine(TestEnvironment.Folder, "hubtheme" & Guid.NewGuid().ToString("N") & ".xml")
            ' Every user entry is marked setByUser, and B's value is the escaped P&amp;L, to test
            ' that escaping survives the merge.
            File.WriteAllText(userFile, "<themes><theme name=""Default""><themeWL><add key=""A"" value=""1"" setByUser=""true"" /><add key=""B"" value=""P&amp;L"" setByUser=""true"" /></themeWL>" &
                              "<chartWL><add key=""C"" value=""3"" setByUser=""true"" /></chartWL></theme></themes>")
            ' The hub theme has the same keys set to 9, with no setByUser marks.
            File.WriteAllText(hubFile, "<themes><theme name=""Default""><themeWL><add key=""A"" value=""9"" /><add key=""B"" value=""9"" /></themeWL><chartWL><add key=""C"" value=""9"" /></chartWL></theme></themes>")

            Dim userSettings As New Themes.UserThemeSettingCollection(userFile)
            Dim merged As New Xml.XmlDocument()
            ' Both permissions are granted, so theme and chart entries may both be carried over.
            merged.LoadXml(userSettings.ApplyUserThemeSettings(hubFile, New Themes.UserThemeSettingPermissions With {.CanModifyTheme = True, .CanModifyChart = True}))
            ' ToDictionary throws on a repeated key, so this also checks that each key appears
            ' only once after the merge.
            Dim values = merged.SelectNodes("//add").Cast(Of Xml.XmlElement)().ToDictionary(Function(a) a.GetAttribute("key"), Function(a) a.GetAttribute("value"))
            ' The user's values win over the hub's 9s, and B reads back as P&L once the XML is
            ' parsed.
            Assert.That(values, [Is].EquivalentTo(New Dictionary(Of String, String) From {{"A", "1"}, {"B", "P&L"}, {"C", "3"}}))
        End Sub
    End Class
End Namespace
