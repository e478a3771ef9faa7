Imports Utilities

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' The child process of CloseTests: the program, started from its own Main on a clean profile
    ''' under the folder given, logs on to the stand-in server given, places an order that stays
    ''' open and closes its main window, answering the prompt with Yes. It writes what it sees to
    ''' its output; the program's close then ends the process. For AgreementTests ("accept" or
    ''' "decline") it answers the agreement at logon instead and reports the main window.
    ''' </summary>
    Public Class Program
        Public Shared Sub Main(args As String())
            If args.Length < 6 OrElse Not {"close", "accept", "decline"}.Contains(args(0)) Then Return
            If args(0) <> "close" Then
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
            If args(0) <> "close" Then Environment.Exit(0)
            Dim order = New OrderFactory("EUR/USD", "EUR", QuickFixEngineConstants.SideType.Buy, 5, "T").GetLimitOrder(100000UL, 0.5)
            ClsGlobalConfig.TradeManager.SendOrder(order)
            TestEnvironment.WaitFor(Function() ClsGlobalConfig.TradeManager.IsOpenOrders())

            Dim before As Form() = Application.OpenForms.Cast(Of Form).ToArray()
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
