Imports System.Reflection
Imports Nevron.UI.WinForm.Docking
Imports OurForms
Imports Utilities
Imports Side = Utilities.QuickFixEngineConstants.SideType

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' Input as the program's message loop gets it from the pointer and the keyboard: posted to a
    ''' control's window, so that the loop's filters and the control's own handling both run.
    ''' </summary>
    Friend Module Input
        Private ReadOnly Forms As Assembly = GetType(Control).Assembly
        Private ReadOnly MsgType As Type = Forms.GetType("System.Windows.Forms.Msg")
        Private ReadOnly Post As MethodInfo = Forms.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage",
            BindingFlags.Static Or BindingFlags.NonPublic, Nothing, {GetType(IntPtr), MsgType, GetType(IntPtr), GetType(IntPtr)}, Nothing)

        Private Sub Send(c As Control, msg As Integer, wParam As Integer, Optional lParam As Integer = 0)
            Dim handle As IntPtr = CType(c.Invoke(Function() c.Handle), IntPtr)
            Post.Invoke(Nothing, {handle, [Enum].ToObject(MsgType, msg), New IntPtr(wParam), New IntPtr(lParam)})
        End Sub

        ''' <summary>A press and release of the button in the middle of the control, or at its x when given.</summary>
        Public Sub ClickOn(c As Control, Optional right As Boolean = False, Optional x As Integer = -1)
            Dim at As Integer = (c.Height \ 2) << 16 Or If(x < 0, c.Width \ 2, x)
            Send(c, If(right, &H204, &H201), If(right, 2, 1), at)
            Send(c, If(right, &H205, &H202), 0, at)
        End Sub

        ''' <summary>A key pressed while the control has the focus.</summary>
        Public Sub PressKey(c As Control, key As Keys)
            Send(c, &H100, key)
        End Sub

        ''' <summary>A character typed while the control has the focus.</summary>
        Public Sub TypeChar(c As Control, character As Char)
            Send(c, &H102, AscW(character))
        End Sub
    End Module

    Partial Public Class TradingTests
        ''' <summary>The tabs of the panel's host, as the user sees them below its panels.</summary>
        Private Shared Function Tabs(panel As Control) As ToolStripButton()
            Return panel.Parent.Controls.OfType(Of ToolStrip)().Single().Items.OfType(Of ToolStripButton)().ToArray()
        End Function

        <Test>
        Public Sub ThePositionTabReadsThePositionPanelsTextOnceATradeChangesIt()
            Dim panel = TestEnvironment.Member(Of NDockingPanel)(_main, "NDockingPanelPosition")
            Dim before As String = panel.Text
            Trade("USD/CHF", Side.Buy)
            Assert.That(TestEnvironment.WaitFor(Function() panel.Text <> before), [Is].True)
            Assert.That(Tabs(panel).Select(Function(t) t.Text), Has.Member(panel.Text))
        End Sub

        <Test>
        Public Sub WithKeyboardTradingOnF3BringsTheOrdersTabForwardAndMOnAClickedTileOpensItsTicket()
            Dim wasOn As Boolean = _main.KeyPreview
            If Not wasOn Then TestEnvironment.Click(_main, "NCommandKeyBoard")
            Dim keys = TestEnvironment.Click(_main, "NCommandKeyboardTrading", "frmKeyboardTrading")
            keys.Invoke(Sub()
                            CType(TestEnvironment.Find(keys, "NButtonRestore"), Button).PerformClick()
                            CType(TestEnvironment.Find(keys, "NButtonOK"), Button).PerformClick()
                        End Sub)
            Dim tile = AddTile("EUR/JPY")
            Dim label = TestEnvironment.Member(Of Control)(tile, "lblHighAmt")
            Dim orders = TestEnvironment.Member(Of NDockingPanel)(_main, "NDockingPanelOrders")

            ' A click selects the tile (and may open its chart); F3 brings the orders forward.
            Input.ClickOn(label)
            Assert.That(TestEnvironment.WaitFor(Function() ClsGlobalConfig.InstrumentContainerPresenter.ActivePanel = "EUR/JPY"), [Is].True)
            Input.PressKey(label, Windows.Forms.Keys.F3)
            Assert.That(TestEnvironment.WaitFor(Function() Tabs(orders).Any(Function(t) t.Checked AndAlso t.Text = orders.Text)), [Is].True)

            ' Back on the tile, M opens its market ticket.
            Dim before = TestEnvironment.OpenForms()
            Input.ClickOn(label)
            Input.TypeChar(label, "M"c)
            Dim ticket = TestEnvironment.WaitForForm(Of FrmOrderTabbed)(before)
            Assert.That({ticket.Helper.Currency, ticket.Helper.Side}, [Is].EqualTo({"EUR/JPY", Side.Buy}))
            ticket.Invoke(Sub() ticket.Close())
            If Not wasOn Then TestEnvironment.Click(_main, "NCommandKeyBoard")
        End Sub
    End Class

    Partial Public Class ChartJobTests
        <Test>
        Public Sub ARightClickInANewChartShowsItsMenuAndTheIntervalButtonTakesItsInterval()
            Dim first = NewChart("EUR/USD")
            _main.Invoke(Sub() first.SetChartTime(Utils.GetIncrementAsText(1, TimeIncrement.HourIncrement)))
            Assert.That(TestEnvironment.WaitFor(Function() Not first.Loading AndAlso Bars(first) > 0), [Is].True)
            Input.ClickOn(Panel(first).GetChartPanel().netControl)
            Dim second = NewChart("USD/JPY")

            ' The chart opens its menu on a press inside its plot, which it knows once it has drawn.
            Dim plot = Panel(second).GetChartPanel()
            Assert.That(TestEnvironment.WaitFor(Function() plot.innerChart.GetRightEdge() > 0), [Is].True)
            Input.ClickOn(plot.netControl, True, (plot.innerChart.GetLeftEdge() + plot.innerChart.GetRightEdge()) \ 2)
            Dim menu As ContextMenuStrip = Nothing
            Assert.That(TestEnvironment.WaitFor(Function()
                                                    menu = Panel(second).GetContextMenu()
                                                    Return menu IsNot Nothing AndAlso menu.Visible
                                                End Function), [Is].True)
            _main.Invoke(Sub() menu.Close())
            Assert.That(menu.Items.Contains(TestEnvironment.Member(Of ToolStripItem)(_main, "_ctxSaveTemplate")), [Is].True)
            Dim interval = TestEnvironment.Member(Of Nevron.UI.WinForm.Controls.NCommand)(ClsGlobalConfig.ChartContainer, "_timeIncrementSelected")
            Assert.That(interval.Properties.Text, [Is].EqualTo(Utils.GetIncrementAsText(second.TimeInterval, second.TimeType)))
        End Sub
    End Class
End Namespace
