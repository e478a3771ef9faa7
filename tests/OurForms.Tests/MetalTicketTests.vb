' Checks that a gold ticket shows its bid across three labels: the leading price, a pip part of
' exactly two digits and a half-pip part. Joined as one string, the three must parse to the
' header's bid.
Imports OurForms
Imports Utilities
Imports Side = Utilities.QuickFixEngineConstants.SideType
Imports T = Processing.Tests.Tickets.TicketTests

Namespace Global.Processing.Tests.Tickets
    <TestFixture, NonParallelizable>
    Public Class MetalTicketTests
        <OneTimeSetUp>
        Public Sub LogOn()
            T.Start()
        End Sub

        <Test>
        Public Sub GoldTicketShowsTheLastTwoDigitsOfItsRateAsPips()
            Dim form = T.Open("XAU/USD", Side.Buy, ModeType.Trade)
            TestEnvironment.OnUiThread(
                Sub()
                    Dim header = T.Find(Of FrmHeaderControl)(form, "headerCtrl")
                    Dim pips = T.Find(Of Label)(form, "lblBidPip").Text
                    Assert.That(pips.Length, [Is].EqualTo(2))
                    ' The texts are concatenated, not added, so each label must hold its digits in
                    ' order for the result to equal header.Bid.
                    Assert.That(CDbl(T.Find(Of Label)(form, "lblBidPrice").Text & pips & T.Find(Of Label)(form, "lblHalfPipBid").Text), [Is].EqualTo(header.Bid))
                    form.Close()
                End Sub)
        End Sub
    End Class
End Namespace
