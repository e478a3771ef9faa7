' Checks the order-entry controls through the view interfaces the tickets use: lots against
' amounts, stop rates worked out from pips, the expiry types, and the confirm window's wrong-side
' warning. Each control is created on its own on an STA thread and disposed by Using. Values are
' set through the view and read back through the view or the control.
Imports Utilities
Imports Views

Namespace Global.OurControls.Tests
    <TestFixture, Apartment(Threading.ApartmentState.STA)>
    Public Class OrderEntryTests

        <Test>
        Public Sub LotControlTurnsLotsIntoAnAmountAndBack()
            ' 100000 a lot for EUR/USD: 3 lots give 300000, and 500000 gives 5 lots.
            Utils.TradeAmountIncrement("EUR/USD") = 100000UL
            Using ctrl As New lotCtrl()
                Dim view As ILotCtrlView = ctrl
                view.LotDisplayMode = LotMode.FractionalLotMode
                view.Initialized = True
                view.Currency = "EUR/USD"
                ' A maximum of 10000000 leaves both amounts below it.
                view.Maximum = 10000000UL

                view.Lots = 3UL
                Assert.AreEqual(300000UL, view.Amount)

                view.Amount = 500000UL
                Assert.AreEqual(5UL, view.Lots)
            End Using
        End Sub

        <Test>
        Public Sub StopLossGivesTheStopRateFromPipsForABuyAndASellAndATrailingStop()
            Dim ph As New PriceHelper(QuickFixEngineConstants.SideType.Buy, 1.2998, 1.3, 0.0001, 4, 4, CurrencyPairInformationRoundingMethod.None)
            Using ctrl As New StopLossCtrl()
                ctrl.Initialize(ph, "")
                ctrl.StopType = stopT.stoplimitmarket
                Dim view As IStopLossView = ctrl
                view.Triggerrate = 1.305D
                view.Slippage = 5D

                ' 5 pips of slippage at 0.0001 a pip on a 1.305 trigger gives 1.3055 for a buy and
                ' 1.3045 for a sell.
                Assert.AreEqual(1.3055D, ctrl.LimitRate(QuickFixEngineConstants.SideType.Buy))
                Assert.AreEqual(1.3045D, ctrl.LimitRate(QuickFixEngineConstants.SideType.Sell))

                view.StopType = stopT.stopValue
                ctrl.TriggerCtrl.Value = 30D
                ' As a pip value, 30 pips × 0.0001 gives a trigger distance of 0.003 rather than a
                ' rate.
                Assert.AreEqual(0.003D, view.Triggerrate)
            End Using
        End Sub

        <Test>
        Public Sub ExpirationGivesGtcGtdWithItsDateAndIoc()
            ' IOC is offered where the user's white-label properties, sent at logon, allow the extended types.
            WhiteLabelSupport.SetUserProperty(WhiteLabelSupport.PropertyMapping(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_FOR_EXTENDED_EXPIRETYPES.ToString()).mapping, "True", False)
            ' The permission was set just before, so IOC is among the types offered.
            Using ctrl As New ExpirationCtrl()
                Dim view As IExpirationView = ctrl

                ctrl.TypeControl.SelectedItem = BaseOrderType.GTC
                Assert.AreEqual(ExpiryType.GTC, view.Type)

                ctrl.TypeControl.SelectedItem = BaseOrderType.GTD
                Assert.AreEqual(ExpiryType.GTD, view.Type)
                ' Three days past the earliest allowed GTD date, so the date is kept as given.
                Dim day As Date = ctrl.MinimumGTD().AddDays(3)
                view.DateExpires = day
                Assert.AreEqual(day, view.DateExpires)

                ctrl.TypeControl.SelectedItem = BaseOrderType.IOC
                Assert.AreEqual(ExpiryType.IOC, view.Type)
            End Using
        End Sub

        <Test>
        Public Sub ExpirationOffersEveryTypeAgainOnceMarketSlippageIsOffWithGtsChosenBefore()
            ' As in the previous test, the extended expiry types are permitted.
            WhiteLabelSupport.SetUserProperty(WhiteLabelSupport.PropertyMapping(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_FOR_EXTENDED_EXPIRETYPES.ToString()).mapping, "True", False)
            Using ctrl As New ExpirationCtrl()
                ctrl.TypeControl.SelectedItem = BaseOrderType.GTS
                ' The ticket passes "T" while market slippage is on, and the default Char once it is off.
                ctrl.ChangeExpiryType("T"c)
                ctrl.ChangeExpiryType(Nothing)

                ' Once slippage is off, GTC is offered again, and the GTS chosen before stays
                ' selected.
                CollectionAssert.Contains(ctrl.TypeControl.Items, BaseOrderType.GTC)
                Assert.AreEqual(BaseOrderType.GTS, ctrl.TypeControl.SelectedItem)
            End Using
        End Sub

        <Test>
        Public Sub ConfirmWarnsWhileTheNewRateIsOnTheWrongSideOfTheMarket()
            Dim eurusd As New Instrument() With {.Bid = 1.1D, .Offer = 1.1002D}
            Dim order As New QFLimitOrder("EUR/USD", QuickFixEngineConstants.SideType.Buy, 100000UL, 1.099D)
            ' A buy limit moved to 1.1005 while the offer is 1.1002 lies above the market, so the
            ' warning shows when the window opens.
            Dim confirm As New frmConfirm("1.1005", "1.0990", eurusd, order)
            Dim warning As Control = CType(confirm, IAlertable).AlertLabel
            confirm.Show()
            Try
                Assert.IsTrue(warning.Visible, "a buy limit above the offer executes at once")
                ' The offer moves to 1.1008, above the new rate of 1.1005, so the warning hides.
                eurusd.DataStorage.ProcessMarketDataItems(New ArrayList From {New MarketDataItem With {.Offer = 1.1008D, .OfferLastUpdated = Now}})
                Assert.IsFalse(warning.Visible)
            Finally
                ' Closed in Finally, so a failed assertion leaves no window open.
                confirm.Close()
            End Try
        End Sub

    End Class
End Namespace
