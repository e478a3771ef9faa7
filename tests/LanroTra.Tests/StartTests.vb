Imports Utilities

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' The program's start on a clean profile, and the login.
    ''' </summary>
    <TestFixture, NonParallelizable, Order(2)>
    Public Class StartTests
        <Test, Order(1)>
        Public Sub CleanProfileStartsUpToTheLoginDialog()
            Dim storage = LocalStorageService.Instance
            Assert.That(TestEnvironment.Connect, [Is].Not.Null)
            Assert.That(File.Exists(storage.DatabasePath), [Is].True)
            Assert.That(File.ReadAllText(Path.Combine(storage.LogDirectoryPath, "application.log")), Does.Contain("TLS 1.2"))
            ' The legacy config's comp ID went into the settings, and the login read it from there.
            Assert.That(File.Exists(storage.LegacyConfigFilePath), [Is].False)
            Assert.That(ClsGlobalConfig.TargetCompId, [Is].EqualTo("STANDIN"))
            Assert.That(WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.THEME), [Is].EqualTo("Default"))
        End Sub

        <Test, Order(2)>
        Public Sub LogOnOpensTheMainWindowWithItsPanels()
            Dim main As FrmMain = TestEnvironment.MainWindow()
            Assert.That(main, [Is].Not.Null)
            Assert.That(TestEnvironment.Connect.Visible, [Is].False)
            main.Invoke(Sub()
                            Dim panels = TestEnvironment.Member(Of Nevron.UI.WinForm.Docking.NDockManager)(main, "dmgMain").Panels
                            Assert.That(panels.Cast(Of Nevron.UI.WinForm.Docking.NDockingPanel).Count(Function(p) p.Visible), [Is].GreaterThan(3))
                        End Sub)
            ' The limit order that CloseTests' session left open comes back in the open-orders list.
            Dim orders = TestEnvironment.Member(Of DataGridView)(main, "OrdersGrid")
            Assert.That(TestEnvironment.WaitFor(Function() orders.Rows.Count > 0), [Is].True)
        End Sub
    End Class
End Namespace
