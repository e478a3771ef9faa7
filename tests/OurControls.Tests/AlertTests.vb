' Checks that an alert condition built from a single ConditionalCtrl row reads its rate from the
' row's CurrencyMgr. It should fire only once that rate is past the row's threshold. Rates answers
' for EUR/USD with a bare instrument whose Bid the test sets directly, so no data source or
' subscription is involved.
Imports Utilities
Imports TradeBaseClasses

Namespace Global.OurControls.Tests
    ''' <summary>
    ''' STA, because ConditionalCtrl is a Windows Forms control.
    ''' </summary>
    <TestFixture, Apartment(Threading.ApartmentState.STA)>
    Public Class AlertTests

        ''' <summary>
        ''' The instrument manager the conditions read their rates from, as 005's InstrumentModelManager.
        ''' </summary>
        Private Class Rates
            Inherits CurrencyMgr
            ''' <summary>
            ''' The one instrument handed out; the test moves its Bid by hand.
            ''' </summary>
            Public ReadOnly Item As New Instrument()

            Public Overrides Sub UnableToSubscribe()
            End Sub
            Public Overrides ReadOnly Property HomeCurrency As String
                Get
                    Return "USD"
                End Get
            End Property
            Public Overrides Function GetCurrency(pair As String) As CurrencyItem
                ' Any other pair gets Nothing.
                Return If(pair = "EUR/USD", Item, Nothing)
            End Function
        End Class

        <Test>
        Public Sub ConditionFiresOnARateThatCrosses()
            Dim rates As New Rates()
            Using row As New ConditionalCtrl("EUR/USD", "SELL", ">", 1.25) With {.CurrencyMgr = rates}
                ' Treeify turns the list of rows into an expression tree, and the root node's
                ' object is the condition to evaluate.
                Dim condition As ExpressionComponent = ConditionalCtrl.Treeify(New ArrayList From {row}).Root.NodeObject

                ' The SELL row is compared with the Bid: 1.249 is not above 1.25, but 1.251 is.
                rates.Item.Bid = 1.249D
                Assert.IsFalse(condition.Evaluate())
                rates.Item.Bid = 1.251D
                Assert.IsTrue(condition.Evaluate())
            End Using
        End Sub

    End Class
End Namespace
