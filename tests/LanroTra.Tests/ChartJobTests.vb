' Drives the logged-on main window from the test thread: each UI step goes through _main.Invoke,
' and WaitFor polls until a chart or form reaches the state asserted. NewChart records each chart
' in _opened so TearDown closes it, ShowMenu activates the chart before its menu is read, and
' SaveTemplate and LoadTemplate click that menu's commands. All tests share one main window and
' the templates they save.
Imports Nevron.UI.WinForm.Docking
Imports TradeBaseClasses
Imports Utilities
Imports valrinex.prochart.control

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' A chart's jobs in the running program: its interval and header, its context menu's
    ''' templates and its Buy at command, each chart opened as "New chart" opens it.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class ChartJobTests
        ''' <summary>
        ''' Set once for the fixture and shared by every test.
        ''' </summary>
        Private _main As FrmMain
        ''' <summary>
        ''' Holds only the charts opened by the current test, so TearDown closes those and no
        ''' others.
        ''' </summary>
        Private ReadOnly _opened As New List(Of Displayer)

        <OneTimeSetUp>
        Public Sub LogOn()
            _main = TestEnvironment.MainWindow()
        End Sub

        ''' <summary>Closes the charts a test opened, as their close buttons do.</summary>
        <TearDown>
        Public Sub CloseCharts()
            For Each chart In _opened
                _main.Invoke(Sub() chart.Close(True))
            Next
            ' Emptied so the next test does not close a chart a second time.
            _opened.Clear()
        End Sub

        ''' <summary>A new chart of a pair that has its rate tile, once it shows its bars.</summary>
        Private Function NewChart(pair As String) As Displayer
            ' Adds the pair to the viewed instruments only when it is missing, so a pair already
            ' on view is not added twice.
            If Not ClsGlobalConfig.InstrumentViewedModel.ViewedInstruments.Contains(pair) Then
                _main.Invoke(Sub() ClsGlobalConfig.InstrumentViewedModel.Add(Nothing, pair))
            End If
            ' Reads the title from TradeDisplayManager's ChartToNew member, so DrawChart gets the
            ' same title that "New chart" passes.
            Dim title As String = TestEnvironment.Member(Of String)(ClsGlobalConfig.TradeDisplayManager, "ChartToNew")
            _main.Invoke(Sub() ClsGlobalConfig.TradeDisplayManager.DrawChart(pair, title))
            ' Read after DrawChart has returned on the UI thread, taking the chart just drawn to
            ' be the active one.
            Dim chart As Displayer = ClsGlobalConfig.ChartContainer.ActiveChart
            ' Recorded before the wait, so a chart whose bars never arrive is still closed by
            ' TearDown.
            _opened.Add(chart)
            Assert.That(TestEnvironment.WaitFor(Function() Not chart.Loading AndAlso Bars(chart) > 0), [Is].True)
            Return chart
        End Function

        Private Function Bars(chart As Displayer) As Integer
            Dim count As Integer
            ' GetBarsShown runs on the UI thread and hands its result back through the captured
            ' local.
            _main.Invoke(Sub() count = CType(chart.GetControl(), OurControls.veProChart).GetBarsShown())
            Return count
        End Function

        Private Shared Function Panel(chart As Displayer) As ChartApplicationPanel
            Return TestEnvironment.Member(Of ChartApplicationPanel)(chart.GetControl(), "chartApplicationPanel1")
        End Function

        ''' <summary>
        ''' Makes the chart's panel the active one, as a click on it does, and shows the context
        ''' menu that it then has.
        ''' </summary>
        Private Function ShowMenu(chart As Displayer) As ContextMenuStrip
            Dim menu As ContextMenuStrip = Nothing
            _main.Invoke(Sub()
                             ClsGlobalConfig.ChartContainer.ChartSelected(Nothing, New PanelEventArgs(CType(chart.DockContainer, NDockingPanel)))
                             menu = Panel(chart).GetContextMenu()
                             ' Shown at a point inside the chart control, so its items are laid
                             ' out as when the user opens the menu there.
                             menu.Show(chart.GetControl(), New Drawing.Point(5, 5))
                         End Sub)
            Return menu
        End Function

        <Test>
        Public Sub AChartSetTo1HourShowsHourBarsNamesItsIntervalAndShowsTheRates()
            Dim chart = NewChart("GBP/USD")
            ' Builds the interval text the way the program names intervals, so the same string
            ' goes to SetChartTime and is looked for in the title.
            Dim hour As String = Utils.GetIncrementAsText(1, TimeIncrement.HourIncrement)
            _main.Invoke(Sub() chart.SetChartTime(hour))
            ' Changing the interval reloads the chart, so the test waits again for loading to end
            ' and for bars.
            Assert.That(TestEnvironment.WaitFor(Function() Not chart.Loading AndAlso Bars(chart) > 0), [Is].True)
            Assert.That(chart.DrawnSeries.TimeType, [Is].EqualTo(TimeIncrement.HourIncrement))
            Assert.That(chart.Title(False), Does.Contain(hour))
            Dim header = Panel(chart).GetStreamingInfoPanel()
            ' The header's bid stays at zero until a rate arrives; once it is positive, it must
            ' match the model's bid within 0.01.
            Assert.That(TestEnvironment.WaitFor(Function() TestEnvironment.Member(Of Double)(header, "bid") > 0), [Is].True)
            Assert.That(TestEnvironment.Member(Of Double)(header, "bid"), [Is].EqualTo(ClsGlobalConfig.InstrumentModelManager.GetCurrency("GBP/USD").Bid).Within(0.01))
        End Sub

        ''' <summary>Saves the chart's template under the name through its menu.</summary>
        Private Sub SaveTemplate(chart As Displayer, name As String)
            Dim menu = ShowMenu(chart)
            _main.Invoke(Sub()
                             ' The command belongs to the main window, not the chart; clicking it
                             ' while the menu is up saves the chart that ShowMenu made active.
                             TestEnvironment.Member(Of ToolStripItem)(_main, "_ctxSaveTemplate").PerformClick()
                             menu.Close()
                         End Sub)
            Dim form = TestEnvironment.WaitForForm(Of frmSaveTemplate)()
            form.Invoke(Sub()
                            TestEnvironment.Find(form, "ComboBoxItems").Text = name
                            form.AcceptButton.PerformClick()
                        End Sub)
            ' Waiting for the dialog to be disposed ensures the save has finished before the
            ' caller's next step.
            Assert.That(TestEnvironment.WaitFor(Function() form.IsDisposed), [Is].True)
        End Sub

        ''' <summary>Loads the template of that name onto the chart through its menu.</summary>
        Private Sub LoadTemplate(chart As Displayer, name As String)
            Dim menu = ShowMenu(chart)
            Dim load = TestEnvironment.Member(Of ToolStripMenuItem)(_main, "_ctxLoadTemplate")
            Dim shown As Boolean
            _main.Invoke(Sub()
                             ' Read while the menu is still shown, before the click and the close.
                             shown = load.Visible
                             ' DropDownItems looks the entry up by its Name key; a template that
                             ' is not listed gives Nothing, and the click then fails.
                             load.DropDownItems(name).PerformClick()
                             menu.Close()
                         End Sub)
            Assert.That(shown, [Is].True, "the menu shows its Load template command")
        End Sub

        <Test>
        Public Sub ATemplateSavedFromOneChartsMenuLoadsOntoAnotherThroughItsMenu()
            Dim first = NewChart("EUR/USD")
            _main.Invoke(Sub() first.AddUpperStudy("SimpleMovingAverage"))
            Dim second = NewChart("USD/JPY")
            SaveTemplate(first, "With average")
            LoadTemplate(second, "With average")
            Assert.That(TestEnvironment.WaitFor(Function() TypeOf Panel(second).GetChartPanel().innerChart.GetStudy(0) Is valrinex.prochart.studies.SimpleMovingAverage), [Is].True)
        End Sub

        <Test>
        Public Sub ATemplateSavedAgainUnderItsNameLoadsWithItsNewContentsThroughTheMenu()
            Dim first = NewChart("EUR/USD")
            Dim second = NewChart("USD/JPY")
            SaveTemplate(first, "Saved twice")
            ' The average is added between the two saves, so the second chart gets it only if the
            ' second save overwrote the first.
            _main.Invoke(Sub() first.AddUpperStudy("SimpleMovingAverage"))
            SaveTemplate(first, "Saved twice")
            LoadTemplate(second, "Saved twice")
            Assert.That(TestEnvironment.WaitFor(Function() TypeOf Panel(second).GetChartPanel().innerChart.GetStudy(0) Is valrinex.prochart.studies.SimpleMovingAverage), [Is].True)
        End Sub

        <Test>
        Public Sub BuyAtFromAChartsMenuOpensATicketWhoseLimitIsThatRate()
            Dim chart = NewChart("EUR/USD")
            ' One pip-scale step under the bid, rounded to five places; a bid of 1.10234 gives
            ' 1.10134, set as the price the menu's commands use.
            Dim rate As Double = Math.Round(ClsGlobalConfig.InstrumentModelManager.GetCurrency("EUR/USD").Bid - 0.001, 5)
            Panel(chart).GetChartPanel().lastMenuPrice = rate
            ' Tickets already open are listed so WaitForForm returns only the one this click
            ' opens.
            Dim before = TestEnvironment.OpenForms().OfType(Of OurForms.FrmOrderTabbed).ToArray()
            Dim menu = ShowMenu(chart)
            _main.Invoke(Sub()
                             menu.Items(0).PerformClick()
                             menu.Close()
                         End Sub)
            Dim ticket = TestEnvironment.WaitForForm(Of OurForms.FrmOrderTabbed)(before)
            Dim limit = CType(ticket.Controls.Find("LimitOrderDetailsPanel1", True).Single(), OurControls.LimitOrderDetailsPanel)
            ' The tolerance absorbs rounding when the rate goes through the panel's conversion.
            Assert.That(CDbl(limit.Rate), [Is].EqualTo(rate).Within(0.000001))
            ticket.Invoke(Sub() ticket.Close())
        End Sub
    End Class
End Namespace
