Imports Utilities

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' The child process of CloseTests, ReportTests and AgreementTests: the program, started from
    ''' its own Main on a clean profile under the folder given, logs on to the stand-in server given.
    ''' With "close" it places an order that stays open and closes its main window, answering the
    ''' prompt with Yes; the program's close then ends the process. With "reports" it names the
    ''' Reports menu's commands that show. With "accept" or "decline" it answers the agreement at
    ''' logon and reports the main window. It writes what it sees to its output.
    ''' </summary>
    Public Class Program
        Public Shared Sub Main(args As String())
            If args.Length < 6 OrElse Not {"close", "reports", "accept", "decline"}.Contains(args(0)) Then Return
            If args(0) = "accept" OrElse args(0) = "decline" Then
                Dim answer As New Thread(Sub()
                                             Dim agreement As frmAgreementScrn = TestEnvironment.WaitForForm(Of frmAgreementScrn)()
                                             Console.WriteLine("agreement " & (agreement IsNot Nothing))
                                             ' Agree is enabled by the agreement page's loading, which Mono's browser never does; its DialogResult is set as Agree sets it.
                                             agreement.Invoke(Sub() If args(0) = "accept" Then agreement.DialogResult = DialogResult.OK Else CType(TestEnvironment.Find(agreement, "btnCancel"), Button).PerformClick())
                                         End Sub) With {.IsBackground = True}
                answer.Start()
            End If
            TestEnvironment.PrepareProfile(args(1))
            Dim program As New Thread(Sub() GetType(FrmMain).Assembly.EntryPoint.Invoke(Nothing, {New String() {}}))
            program.SetApartmentState(ApartmentState.STA)
            program.IsBackground = True
            program.Start()
            Dim main As FrmMain = TestEnvironment.LogOn(TestEnvironment.WaitForForm(Of FrmConnect)(), CInt(args(2)), args(3), args(4), args(5))
            If main Is Nothing OrElse Not TestEnvironment.WaitFor(Function() ClsGlobalConfig.Loaded) Then Return
            Console.WriteLine("main window")
            If args(0) = "reports" Then
                For Each name In {"DownloadTradesToolStripMenuItem1", "AccountInformationToolStripMenuItem2", "CustomerStatementToolStripMenuItem3", "OrdersHistoryReportToolStripMenuItem4",
                                  "MMClientPositionReportToolStripMenuItem5", "MMTradeDetailReportToolStripMenuItem6", "MMCommissionReportToolStripMenuItem7"}
                    If TestEnvironment.Member(Of Nevron.UI.WinForm.Controls.NCommand)(main, name).Properties.Visible Then Console.WriteLine("shows " & name)
                Next
            End If
            If args(0) <> "close" Then Environment.Exit(0)
            Dim order = New OrderFactory("EUR/USD", "EUR", QuickFixEngineConstants.SideType.Buy, 5, "T").GetLimitOrder(100000UL, 0.5)
            ClsGlobalConfig.TradeManager.SendOrder(order)
            TestEnvironment.WaitFor(Function() ClsGlobalConfig.TradeManager.IsOpenOrders())

            Dim before As Form() = TestEnvironment.OpenForms()
            main.BeginInvoke(Sub() main.Close())
            Dim prompt As Form = TestEnvironment.WaitForForm(Of frmMessage)(before)
            prompt.Invoke(Sub()
                              Console.WriteLine("prompt " & prompt.Controls(0).Controls.OfType(Of Label).First().Text)
                              prompt.DialogResult = DialogResult.Yes
                          End Sub)
            Thread.Sleep(30000)
        End Sub
    End Class
End Namespace
