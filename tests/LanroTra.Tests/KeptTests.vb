Imports Utilities

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' What the program keeps for its next start, on the clean profile's first start, before other
    ''' layouts are saved or loaded.
    ''' </summary>
    <TestFixture, NonParallelizable, Order(2)>
    Public Class KeptTests
        ''' <summary>
        ''' A tile added to the default layout is filed under that layout's name by the layout check
        ''' that the exit runs, where the next start reads the layout's instruments.
        ''' </summary>
        <Test>
        Public Sub TheExitFilesAnAddedTileUnderTheLayoutTheNextStartLoads()
            Dim main = TestEnvironment.MainWindow()
            Dim layouts = TestEnvironment.Member(Of LayoutManager)(main, "_layoutMgr")
            main.Invoke(Sub()
                            ClsGlobalConfig.InstrumentViewedModel.Add(Me, "USD/CAD")
                            layouts.SaveLayouts(True)
                        End Sub)
            Dim db = DbData.dbAccess.GetInstance()
            Dim rows = db.GetLayoutsByNameFromDB("[Default]")
            Assert.That(rows.Count, [Is].EqualTo(1))
            Assert.That(db.GetLayout2CurrenciesFromDB(rows(0).id).Select(Function(l) db.GetCurrencyByIdFromDB(l.currid)(0).name), Has.Member("USD/CAD"))
        End Sub
    End Class
End Namespace
