' Checks that removing a stock symbol from the white-label stock list matches whole entries:
' XAU/USD contains the text AU/USD and must stay when AU/USD is removed.
Imports System.Reflection
Imports System.Windows.Forms
Imports Utilities

Namespace Global.Processing.Tests
    <TestFixture, NonParallelizable>
    Public Class StockItemTests
        <Test>
        Public Sub DeletingASymbolLeavesTheLongerSymbolThatHoldsIt()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.Stocks, WhiteLabelSupport.WhitelabelSection.Stocks) = "XAU/USD,EUR/USD,AU/USD"
            TestEnvironment.OnUiThread(Sub()
                                           Dim item As New StockItem With {.Symbol = "AU/USD"}
                                           ' The right click builds the item's context menu, which
                                           ' is kept in the private _cms field that reflection
                                           ' reads next.
                                           item.StockCtrl.itemClicked(New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                                           Dim menu = CType(GetType(StockItem).GetField("_cms", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(item), ContextMenuStrip)
                                           ' Calls the click handler directly with the menu's
                                           ' second item, the one the assertion expects to remove
                                           ' the symbol.
                                           GetType(StockItem).GetMethod("ContextMenuClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(item, {menu, New ToolStripItemClickedEventArgs(menu.Items(1))})
                                           menu.Close()
                                       End Sub)
            Assert.That(WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.Stocks, WhiteLabelSupport.WhitelabelSection.Stocks), [Is].EqualTo("XAU/USD,EUR/USD"))
        End Sub
    End Class
End Namespace
