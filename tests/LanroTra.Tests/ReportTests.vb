' Checks the reports window against the test server's web answers. The one-time setup makes sure
' user demo has an EUR/USD fill. It sends a market order only when none exists, because the server
' book lasts for the whole test run. Run opens or reuses a FrmReports window, clicks Request Info,
' then waits for the viewer's tab named after the data set, selects it and waits for rows. Shows
' looks for a cell holding exactly the given string. The dealing-desk check runs this assembly's
' Program in a mono child process with its own profile and reads what it prints.
Imports System.Diagnostics
Imports Microsoft.Reporting.WinForms
Imports Utilities

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' The reports window over the stand-in's web answers, with one trade of user demo behind it.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class ReportTests
        Private _main As FrmMain

        <OneTimeSetUp>
        Public Sub Trade()
            _main = TestEnvironment.MainWindow()
            Dim book = TestEnvironment.Trading.BookOf("demo")
            ' Any earlier EUR/USD fill is enough, so repeated setups add no second trade.
            If book.Fills.Any(Function(f) f.Pair = "EUR/USD") Then Return
            Dim order = New OrderFactory("EUR/USD", "EUR", QuickFixEngineConstants.SideType.Buy, 5, "T").GetMarketOrder(100000UL, Nothing, 0)
            ClsGlobalConfig.TradeManager.SendOrder(order)
            ' The wait reads the server's fill list, not the client's.
            Assert.That(TestEnvironment.WaitFor(Function() book.Fills.Any(Function(f) f.Pair = "EUR/USD")), [Is].True)
        End Sub

        ''' <summary>
        ''' Opens the report by its menu command, unless it is open already, and runs it; the grid
        ''' in which the viewer shows the data set named, once it shows rows.
        ''' </summary>
        Private Function Run(command As String, dataSet As String, ByRef report As Form) As DataGridView
            ' A form the caller passes in is reused without a click; otherwise the command is
            ' clicked and the new FrmReports is awaited. ByRef hands the form back so the caller
            ' can close it.
            Dim form As Form = If(report, TestEnvironment.Click(_main, command, "FrmReports"))
            report = form
            Dim tabs = TestEnvironment.Find(form, "ReportViewer1").Controls.OfType(Of TabControl).Single()
            ' The click is posted rather than invoked, so the test thread keeps polling for the
            ' tab while the request runs on the UI thread.
            form.BeginInvoke(Sub() CType(TestEnvironment.Find(form, "btnRequestInfo"), Button).PerformClick())
            Dim page As TabPage = Nothing
            TestEnvironment.WaitFor(Function()
                                        page = tabs.TabPages.Cast(Of TabPage).FirstOrDefault(Function(p) p.Text = dataSet)
                                        Return page IsNot Nothing
                                    End Function)
            ' After 20 seconds with no tab of that name, Nothing comes back; callers count this as
            ' a failed report.
            If page Is Nothing Then Return Nothing
            form.Invoke(Sub() tabs.SelectedTab = page)
            Dim grid = page.Controls.OfType(Of DataGridView).Single()
            ' The wait's result is not checked: if no rows come, the grid comes back empty and the
            ' caller's Shows fails.
            TestEnvironment.WaitFor(Function() grid.Rows.Count > 0)
            Return grid
        End Function

        Private Shared Function Shows(grid As DataGridView, text As String) As Boolean
            ' Only cells whose value equals the string match.
            Return grid.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) text.Equals(c.Value)))
        End Function

        <Test>
        Public Sub DownloadTradesMenuItemOpensTheDownloadTradesReportWhichSavesAsText()
            Dim report As Form = Nothing
            Dim grid = Run("DownloadTradesToolStripMenuItem1", "ReportsDataSet_TradeDataTable", report)
            ' The download trades command must open the window with report type 1.
            Assert.That(TestEnvironment.Member(Of Integer)(report, "_reportType"), [Is].EqualTo(1))
            Assert.That(Shows(grid, "EUR/USD"), [Is].True)

            Dim dialog = TestEnvironment.Member(Of SaveFileDialog)(report, "SaveFileDialog1")
            ' Save is clicked without typing a name, so the file is expected under the dialog's
            ' offered name, report.xls, in the test folder.
            dialog.InitialDirectory = TestEnvironment.Folder
            Dim before As Form() = TestEnvironment.OpenForms()
            report.BeginInvoke(Sub() TestEnvironment.Member(Of Nevron.UI.WinForm.Controls.NCommand)(report, "NSaveAsTextCommand").PerformClick())
            Dim fileForm As Form = Nothing
            TestEnvironment.WaitFor(Function()
                                        ' The save dialog is taken as the first newly shown form
                                        ' of any type, and its Save button is found by its text.
                                        fileForm = TestEnvironment.OpenForms().FirstOrDefault(Function(f) TestEnvironment.Shown(f) AndAlso Not before.Contains(f))
                                        Return fileForm IsNot Nothing
                                    End Function)
            fileForm.Invoke(Sub() fileForm.Controls.OfType(Of Button).Single(Function(b) b.Text = "Save").PerformClick())
            Dim saved As String = Path.Combine(TestEnvironment.Folder, "report.xls")
            ' The wait checks the content too, since the file can exist before its text is
            ' written.
            Assert.That(TestEnvironment.WaitFor(Function() File.Exists(saved) AndAlso File.ReadAllText(saved).Contains("EUR/USD")), [Is].True)
            report.Invoke(Sub() report.Close())
        End Sub

        <Test>
        Public Sub EachReportFillsItsTablesFromTheWebAnswerAndShowsItsRows()
            ' Each row gives a command, the data set tab its grid is in, and a cell text that must
            ' show. The commission report is checked by the first fill's trade id.
            Dim reports As String(,) = {
                {"AccountInformationToolStripMenuItem2", "ReportsDataSet_AcctInfoDataTable", "Commission"},
                {"CustomerStatementToolStripMenuItem3", "ReportsDataSet_AERPositionsDataTable", "EUR/USD"},
                {"OrdersHistoryReportToolStripMenuItem4", "ReportsDataSet_Orders", "EUR/USD"},
                {"MMClientPositionReportToolStripMenuItem5", "ReportsDataSet_AERPositionsDataTable", "EUR/USD"},
                {"MMTradeDetailReportToolStripMenuItem6", "ReportsDataSet_TradeDataTable", "EUR/USD"},
                {"MMCommissionReportToolStripMenuItem7", "ReportsDataSet_Commissions", TestEnvironment.Trading.BookOf("demo").Fills(0).TradeId}}
            ' The order history shows a trading day, which ends at 5 PM New York time, and offers no later day than
            ' today: after that hour the test's orders are dated back into today's.
            Dim close As Date = Date.UtcNow.Date.AddHours(Utils.FivePMInGMT())
            ' Suppose FivePMInGMT returns 21. At 22:30 UTC the close is 21:00 UTC today, so every
            ' event of demo's orders is moved to 20:00 UTC.
            If Date.UtcNow >= close Then
                For Each e In TestEnvironment.Trading.BookOf("demo").Orders.SelectMany(Function(o) o.Events)
                    e.Time = close.AddHours(-1)
                Next
            End If
            Dim missing As New List(Of String)
            For i As Integer = 0 To reports.GetLength(0) - 1
                Dim report As Form = Nothing
                Dim grid = Run(reports(i, 0), reports(i, 1), report)
                ' A missing tab or a missing text both count. The failures are gathered, so a
                ' single run names every failing report.
                If grid Is Nothing OrElse Not Shows(grid, reports(i, 2)) Then missing.Add(reports(i, 0))
                ' Each window is closed even when it failed, so the next command opens a fresh
                ' one.
                report.Invoke(Sub() report.Close())
            Next
            Assert.That(missing, [Is].Empty)
        End Sub

        <Test>
        Public Sub CustomerStatementFillsWithItsOwnDataWhenAnotherReportWindowOpensAfterIt()
            Dim statement As Form = TestEnvironment.Click(_main, "CustomerStatementToolStripMenuItem3", "FrmReports")
            Dim other As Form = TestEnvironment.Click(_main, "OrdersHistoryReportToolStripMenuItem4", "FrmReports")
            ' The statement, opened first, is run without a click after a second report window has
            ' opened. Its grid must still come from its own data set.
            Dim grid = Run(Nothing, "ReportsDataSet_AERPositionsDataTable", statement)
            Assert.That(grid IsNot Nothing AndAlso Shows(grid, "EUR/USD"), [Is].True)
            other.Invoke(Sub() other.Close())
            statement.Invoke(Sub() statement.Close())
        End Sub

        <Test>
        Public Sub AccountInformationRunsTheBalanceFromTheOpeningBalanceUpToTheAccountsBalance()
            Dim report As Form = Nothing
            Dim rows = Run("AccountInformationToolStripMenuItem2", "ReportsDataSet_AcctInfoDataTable", report).Rows.Cast(Of DataGridViewRow).ToList()
            Dim opening = rows.Single(Function(r) "Opening balance".Equals(r.Cells("Description").Value))
            ' The opening balance must be 100000 formatted with N2 in the current culture, for
            ' example "100,000.00" in en-US.
            Assert.That(opening.Cells("Balance").Value, [Is].EqualTo(String.Format("{0:N2}", 100000D)))
            ' The first row's balance must equal the server account's current balance.
            Assert.That(rows(0).Cells("Balance").Value, [Is].EqualTo(String.Format("{0:N2}", TestEnvironment.Trading.BookOf("demo").Account.Balance)))
            report.Invoke(Sub() report.Close())
        End Sub

        <Test>
        Public Sub EndDateFollowsAStartDatePickedAfterIt()
            Dim report As Form = TestEnvironment.Click(_main, "DownloadTradesToolStripMenuItem1", "FrmReports")
            Dim endDate As Date
            report.Invoke(Sub()
                              ' The end date is set ten days back, then the start date five days
                              ' back, which is later. The end date must then move up to the start
                              ' date.
                              CType(TestEnvironment.Find(report, "EndDate"), DateTimePicker).Value = Date.Today.AddDays(-10)
                              CType(TestEnvironment.Find(report, "BeginDate"), DateTimePicker).Value = Date.Today.AddDays(-5)
                              endDate = CType(TestEnvironment.Find(report, "EndDate"), DateTimePicker).Value
                              report.Close()
                          End Sub)
            ' Only the dates are compared, since a picker's value can carry a time of day.
            Assert.That(endDate.Date, [Is].EqualTo(Date.Today.AddDays(-5)))
        End Sub

        ''' <summary>
        ''' The stand-in's dealing-desk account, logged on in a child process (Program), is offered
        ''' the money manager's reports in place of the trader's.
        ''' </summary>
        <Test>
        Public Sub TheDealingDeskAccountIsOfferedTheMoneyManagerReports()
            ' The arguments follow Program.Main's order: action, profile folder, FIX port, web
            ' URL, user and password. The "desk" folder keeps the child's profile apart from this
            ' process's.
            Dim start As New ProcessStartInfo("mono", String.Join(" ", "LanroTra.Tests.dll", "reports", Path.Combine(TestEnvironment.Folder, "desk"),
                                                                 TestEnvironment.FixPort, TestEnvironment.Web.BaseUrl, "desk", "desk123")) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
            Dim output As New System.Text.StringBuilder()
            Dim child As Process = Process.Start(start)
            ' The handler is added before reading starts, so no line is lost.
            AddHandler child.OutputDataReceived, Sub(s, e) output.AppendLine(e.Data)
            child.BeginOutputReadLine()
            ' The child gets two minutes before it is killed. The wait without a timeout then lets
            ' the redirected output drain before it is read.
            If Not child.WaitForExit(120000) Then child.Kill()
            child.WaitForExit()
            ' The desk account must see the three money manager reports and neither the customer
            ' statement nor the download trades report.
            Assert.That(output.ToString(), Does.Contain("shows MMClientPositionReportToolStripMenuItem5").And.Contain("shows MMTradeDetailReportToolStripMenuItem6").And.Contain("shows MMCommissionReportToolStripMenuItem7"))
            Assert.That(output.ToString(), Does.Not.Contain("shows CustomerStatementToolStripMenuItem3").And.Not.Contain("shows DownloadTradesToolStripMenuItem1"))
        End Sub
    End Class
End Namespace
