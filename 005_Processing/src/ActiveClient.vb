Imports Utilities
Imports TradeBaseClasses


''' <summary>
''' Relies on the base Client to call these overridden display hooks; only the instance that
''' ClientManager reports as its ActiveClient pushes summaries, position updates and amount updates
''' out to the grids.
''' </summary>
Public Class ActiveClient
    Inherits Client


    Public Sub New(ByVal userid As String)
        ' Binds the market-update delegate to ProcessMarketUpdate so incoming data for this client
        ' runs through that method.
        MyBase.New(userid)

        'intialize a delegate for the market update
        _onDataDel = New Utilities.OnDataUpdate(AddressOf ProcessMarketUpdate)

    End Sub


    Protected Overrides Sub UpdateSummaryPositionDisplays(ByVal ccyPair As String)

        'only update the display if we are hedging or dark
        If TradingMode = TradingMode.Hedging OrElse TradingMode = TradingMode.Dark Then
            ' In any other trading mode no summary is fetched, so the summary grid is left as it
            ' was.
            Dim cumulativeposition As PositionTracker.SummaryInfo = _positionTracker.CumulativePositionInfo(ccyPair)

            DisplaySummaryPosition(cumulativeposition)
        End If


    End Sub

    Protected Overrides Sub UpdateUnrealizedDisplays(ByVal pos As positionItem)

        ' The manager is told of the position only for the active client, and the currency item
        ' below is updated only for the active client as well.
        If ClsGlobalConfig.ClientManager.ActiveClient Is Me Then
            ClsGlobalConfig.ClientManager.SendPositionUpdate(pos, Me)
        End If

        'update the position display
        Dim tempCCY As CurrencyItem = ClsGlobalConfig.InstrumentModelManager.GetCurrency(pos.Currency)
        ' GetCurrency can return Nothing for a currency the instrument model doesn't hold; then no
        ' currency item is updated.
        If ClsGlobalConfig.ClientManager.ActiveClient Is Me AndAlso tempCCY IsNot Nothing Then
            tempCCY.PositionItem = pos
        End If

    End Sub

    Protected Overrides Sub AddClientPosition(ByVal pos As positionItem)

        'add an order to close the position if necessary

        If _positionTracker.Initialized Then

            ' All display updates and the hedge link wait until the tracker is initialized;
            ' positions added earlier get neither.
            UpdateUnrealizedDisplays(pos)

            UpdatePositionAmountDisplays(pos)

            UpdateSummaryPositionDisplays(pos.Currency)


            If TradingMode = TradingMode.Hedging Then
                'does not check for the price source, we will always attempt to hedge this order, even if the user is managing manually

                pos.ActiveOrder = ActiveClient.FindHedgeProtectionOrder(pos.PositionId)
            End If
        End If

    End Sub

    Public Overrides Sub ProcessAccountInfoChanges(ByVal forceupdate As Boolean)

        AccountInfoChanged(forceupdate)


    End Sub

    Public Sub DisplaySummaryPosition(ByVal cumulativeposition As PositionTracker.SummaryInfo)

        'the active client is responsible for displaying the positions
        If ClsGlobalConfig.ClientManager.ActiveClient Is Me AndAlso cumulativeposition IsNot Nothing Then
            ClsGlobalConfig.GridManager.UpdateSummaryDisplay(cumulativeposition)
        End If
    End Sub

    Public Overrides Sub DisplayPositionSizeUpdate(ByRef posItem As positionItem)

        ClsGlobalConfig.ClientManager.SendPositionAmountUpdate(posItem, Me)

    End Sub


    Public Overrides Function AddPosition(ByVal userid As String, ByVal ccy As String, ByVal vwap As Decimal, ByVal amount As Double, ByVal mr As Double, ByVal realizedPL As Double, ByVal realizedPLHome As Double, ByVal unrealizedPL As Nullable(Of Double), ByVal unrealizedPLHome As Double, ByVal positionId As String, ByVal Optional processRealized As Boolean = True) As positionItem

        Dim retPos As positionItem = MyBase.AddPosition(userid, ccy, vwap, amount, mr, realizedPL, realizedPLHome, unrealizedPL, unrealizedPLHome, positionId, processRealized)


        'force Account info update here
        ProcessAccountInfoChanges(True)

        Return retPos

    End Function

    Public Shared Function FindHedgeProtectionOrder(ByVal positionId As String) As BaseOrderType

        ' Matches by substring: the first active order whose SecondaryClOrdID contains the
        ' position id wins; orders without one are skipped, and Nothing comes back when none
        ' match.
        Return ClsGlobalConfig.QuickFixEngine.ActiveOrders.Where(Function(o, index) o.SecondaryClOrdID IsNot Nothing AndAlso o.SecondaryClOrdID.Contains(positionId)).FirstOrDefault

    End Function

End Class
