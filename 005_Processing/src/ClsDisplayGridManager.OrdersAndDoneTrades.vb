Imports Utilities
Imports QuickFix42
Imports Processing.My.Resources
Imports Utilities.QuickFixEngineConstants
Imports Views
Imports DbData
Imports Foundation
Imports ChartOrders
Imports Nevron.UI.WinForm.Docking
Imports System.Windows.Forms
Imports ProChartActiveX
Imports System.Drawing
Imports ProChart
Imports Models
Imports System.Data.Common
Imports HierarchicalGrid
Imports Nevron.UI.WinForm.Controls

Partial Public Class ClsDisplayGridManager : Implements IPresenter

#Region "Variable declarations"
#End Region


#Region "Displayed trades"

#End Region

#Region "Handle Trade"
    ''' <summary>
    ''' Adds one done-grid row for a trade summary with a vs value of 0. The side is localized, and
    ''' the trade time is converted to local time before display.
    ''' </summary>
    Public Sub ReceivedTradeSummary(ByVal t As Trade, ByVal account As String)

        Dim side As String
        If t.buySell = BuySell.Buy Then
            side = Resources.buy
        Else
            side = Resources.sell
        End If
        ' Tenor text defaults to "SP". Only Swap, Execute and Loading trade types replace it, with
        ' SW, OR and LD.
        Dim tradeTypeText As String = "SP"
        Select Case (t.type)
            Case TradeType.Swap
                tradeTypeText = "SW"
            Case TradeType.Execute
                tradeTypeText = "OR"
            Case TradeType.Loading
                tradeTypeText = "LD"
        End Select
        AddDoneRow(t.tradeId, t.currencyPair.base & "/" & t.currencyPair.term, 0, t.valueDate, t.partyUserId,
                   side, t.dealtCurrency, t.amount, t.rate, tradeTypeText, t.tradeDateTime.ToLocalTime, account, t.parentTradeId)
    End Sub

#Region "Done Table"

    ''' <summary>
    ''' Walks a linked order chain from GetFirst through GetNext and adds a done row for each new
    ''' fill of a displayable order. When it meets a child that has its own children, it calls
    ''' itself on that child.
    ''' </summary>
    Private Sub UpdateDoneTable(ByVal order As LinkedOrderType)
        ' Does nothing at all while drawing is minimized, so fills that arrive during that time
        ' never reach the done grid.
        If Foundation.Utils.MinimizeDrawing Then
            Return
        End If
        Dim iterator As BaseOrderType = CType(order.GetFirst, BaseOrderType)
        Dim side As String
        While (iterator IsNot Nothing)
            If iterator.Side = SideType.Buy Then
                side = Resources.buy
            Else
                side = Resources.sell
            End If
            If IsDisplayable(iterator) Then
                ClsGlobalConfig.TradeDisplayManager.ShowNotificationPossibly(iterator)
            ElseIf iterator.WillNotFill Then
                ClsGlobalConfig.TradeDisplayManager.ShowNotificationPossibly(iterator)
                Return
            End If
            ' FIX OrdStatus "2" is Filled and "1" is Partially filled. Only these statuses add
            ' done rows.
            If ((iterator.OrdStatus = QuickFix.OrdStatus.FILLED) OrElse (iterator.OrdStatus = QuickFix.OrdStatus.PARTIALLY_FILLED)) Then
                If IsDisplayable(iterator) Then

                    Dim currentFill As Fill = iterator.CurrentFill("")
                    ' Fills that came from a status report are skipped, so only real executions
                    ' become trades.
                    If currentFill IsNot Nothing AndAlso Not currentFill.IsStatusReport Then
                        ' Looking the exec id up in the primary key stops a repeated execution
                        ' report from adding the same trade twice.
                        Dim row As DataRow = _doneTable.Rows.Find(currentFill.ExecId)
                        If row Is Nothing Then
                            AddDoneRow(currentFill.ExecId, iterator.CurrencyPair, 0, currentFill.ValueDate, iterator.trader,
                                side, iterator.DealtCurrency, currentFill.Size, currentFill.Price, iterator.Tenor,
                                currentFill.TransactTime.ToLocalTime, ClsGlobalConfig.ClientManager.ActiveClient.Session.userID, currentFill.LinkId)
                            ' Every managed client with its own fill on this order gets a separate
                            ' row under its own user id. The row takes the client's size, time and
                            ' link id, but the value date and price come from the active client's
                            ' fill.
                            For Each managedClient As Client In ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients.Values
                                Dim clientFill As Fill = iterator.CurrentFill(managedClient.Session.userID)
                                If clientFill IsNot Nothing Then
                                    AddDoneRow(clientFill.ExecId, iterator.CurrencyPair, 0, currentFill.ValueDate, iterator.trader,
                                        side, iterator.DealtCurrency, clientFill.Size, currentFill.Price, iterator.Tenor,
                                        clientFill.TransactTime.ToLocalTime, managedClient.Session.userID, clientFill.LinkId)
                                End If
                            Next

                        End If
                    End If
                End If
            End If

            iterator = CType(order.GetNext, BaseOrderType)
            ' A child found here is handled by the recursive call and is then processed again by
            ' the next loop pass. AddDoneRow runs only when Rows.Find misses, so the same exec id
            ' is never added twice.
            If iterator IsNot Nothing AndAlso iterator.HasChildren Then
                UpdateDoneTable(iterator)
            End If

        End While
    End Sub

    Private Sub doneGrid_CellContextMenuStripNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellContextMenuStripNeededEventArgs)
        ' Only column header cells get the column chooser menu. RowIndex -1 marks the header row,
        ' and ColumnIndex -1 would be the top-left corner cell.
        If e.RowIndex = -1 AndAlso e.ColumnIndex <> -1 Then
            e.ContextMenuStrip = _doneGridContextMenu
        End If

    End Sub

    Private Sub doneGridContextMenu_Clicked(ByVal selected As Boolean, ByVal columnName As String)
        ' A request to hide a column is ignored when AllColumnsInvisible returns true for it.
        ' Requests to show a column always go through.
        If Not selected AndAlso AllColumnsInvisible(_doneGrid, columnName) Then
            Exit Sub
        End If
        _doneGrid.Columns(columnName).Visible = selected
    End Sub

    ''' <summary>
    ''' Hides some columns, hooks the header menu, then builds the table schema and binds the grid.
    ''' Column names are key plus the grid's name, so the table only fits a grid with that name.
    ''' </summary>
    Public Sub BuildDoneTradesDisplay(ByVal doneGrid As HierarchicalGridView)

        _doneGrid = doneGrid
        _doneGrid.Columns(_TENOR & _doneGrid.Name).Visible = False
        _doneGrid.Columns(_VS & _doneGrid.Name).Visible = False
        HideFromContextMenu(CType(_doneGrid, NDataGridView))
        _doneGrid.Columns("userId" & _doneGrid.Name).Visible = False

        AddHandler _doneGrid.CellContextMenuStripNeeded, AddressOf doneGrid_CellContextMenuStripNeeded
        ' If the table already has columns it was built by an earlier call, so only the grid setup
        ' above is repeated. The schema and binding are not.
        If _doneTable.Columns.Count > 0 Then Exit Sub

        ' The array is sized from the grid's column count, but entries 0 to 12 are always filled.
        ' The grid therefore needs at least 13 columns.
        Dim columns(doneGrid.Columns.Count - 1) As DataColumn
        columns(0) = New DataColumn(_ID & _doneGrid.Name, GetType(String))
        columns(1) = New DataColumn(_BUYSELL & _doneGrid.Name, GetType(String))
        columns(2) = New DataColumn(_CURRENCY & _doneGrid.Name, GetType(String))
        columns(3) = New DataColumn(_VS & _doneGrid.Name, GetType(String))
        columns(4) = New DataColumn("amount" & _doneGrid.Name, GetType(Long))
        columns(5) = New DataColumn(_RATE & _doneGrid.Name, GetType(String))
        columns(6) = New DataColumn(_TENOR & _doneGrid.Name, GetType(String))
        columns(7) = New DataColumn(_VALUEDATE & _doneGrid.Name, GetType(Date))
        columns(8) = New DataColumn(_TRADETIME & _doneGrid.Name, GetType(Date))
        columns(9) = New DataColumn(Utilities.Utils._ACCOUNT & _doneGrid.Name, GetType(String))
        columns(10) = New DataColumn("commission" & _doneGrid.Name, GetType(Double))
        columns(11) = New DataColumn("commissionMM" & _doneGrid.Name, GetType(Double))
        columns(12) = New DataColumn("userId" & _doneGrid.Name, GetType(String))

        Dim ColumnNames As New List(Of String)
        For Each column As DataColumn In columns
            _doneTable.Columns.Add(column)
            ColumnNames.Add(column.ColumnName)
        Next
        ' Only the first entry is set, so the key is the id column alone. In UpdateDoneTable that
        ' column holds the exec id.
        Dim DataKey(1) As DataColumn
        DataKey(0) = columns(0)
        _doneTable.PrimaryKey = DataKey

        Dim DoneView As New DataView(_doneTable)
        DoneView.Sort = _ID & _doneGrid.Name & " DESC"

        ' Binds to the table's DataSet, which fails if _doneTable has not been added to one.
        Dim NDoneView As DataGridSource = New DataGridSource(_doneTable.DataSet, ColumnNames, Nothing)
        _doneGrid.DataSource = NDoneView
        InitializeColumnsDataBase(_doneGrid, Nothing)
    End Sub
#End Region

#End Region

#Region "Display trades"
    Private Const MaxDISPLAYEDOrdersColumns As Integer = 18
    ''' <summary>
    ''' Reapplies the row styles each time the orders grid becomes visible again.
    ''' </summary>
    Private Sub OrdersGridVisibilityChange(ByVal sender As Object, ByVal e As EventArgs)
        If _ordersGrid.Visible Then
            ChangeOrderGridStyle(Nothing)
        End If
    End Sub

    Private Sub ordersGrid_CellContextMenuStripNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellContextMenuStripNeededEventArgs)
        If e.RowIndex = -1 AndAlso e.ColumnIndex <> -1 Then
            e.ContextMenuStrip = _ordersGridContextMenu
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rule as the done grid: hiding is skipped when AllColumnsInvisible returns
    ''' true.
    ''' </summary>
    Private Sub ordersGridContextMenu_Clicked(ByVal selected As Boolean, ByVal columnName As String)
        If Not selected AndAlso AllColumnsInvisible(_ordersGrid, columnName) Then
            Exit Sub
        End If
        _ordersGrid.Columns(columnName).Visible = selected
    End Sub

    ''' <summary>
    ''' Binds the orders grid to a fresh table and hooks cancel on cell content click, modify on
    ''' double click, and the visibility and header menu events. Every call adds these handlers
    ''' again, and nothing here removes the earlier ones.
    ''' </summary>
    Public Sub BuildTradeDisplay(ByRef ordergrid As NDataGridView, ByRef ordersPanel As NDockingPanel)

        _orderspanel = ordersPanel
        _ordersGrid = ordergrid

        _ordersGrid.Columns(_UPDATEDTIME & "Orders").Visible = False
        _ordersGrid.Columns(_VS & "Orders").Visible = False
        _ordersGrid.Columns(_TENOR & "Orders").Visible = False
        _ordersGrid.Columns(_SUBMITTEDTIME & "Orders").Visible = False
        _ordersGrid.Columns(_ORDERID & "Orders").Visible = False
        HideFromContextMenu(_ordersGrid)
        _ordersGrid.Columns("userIdOrders").Visible = False

        AddHandler _ordersGrid.CellContextMenuStripNeeded, AddressOf ordersGrid_CellContextMenuStripNeeded
        AddHandler _ordersGrid.CellContentClick, AddressOf CancelOrder 'Clicking on cell with defined command
        AddHandler _ordersGrid.CellDoubleClick, AddressOf ModifyOrder ' double clicking any cell
        AddHandler _ordersGrid.VisibleChanged, AddressOf OrdersGridVisibilityChange

        ' Nineteen columns, 0 to 18, are filled. The array bound comes from the grid's column
        ' count, so the grid needs at least 18 columns.
        Dim columns(_ordersGrid.Columns.Count) As DataColumn
        columns(0) = New DataColumn(_ID & "Orders", GetType(String))
        columns(1) = New DataColumn(_CURRENCY & "Orders", GetType(String))
        columns(2) = New DataColumn(_VS & "Orders", GetType(String))
        columns(3) = New DataColumn(_TYPEOFORDER & "Orders", GetType(String))
        columns(4) = New DataColumn(_BUYSELL & "Orders", GetType(String))
        columns(5) = New DataColumn(_LIMITRATE & "Orders", GetType(String))
        columns(6) = New DataColumn(_STOPRATE & "Orders", GetType(String))
        columns(7) = New DataColumn("amountOrders", GetType(Double))
        columns(8) = New DataColumn(_VWAP & "Orders", GetType(Double))
        columns(9) = New DataColumn(_AMOUNT_FILLED & "Orders", GetType(String))
        columns(10) = New DataColumn(_STATUS & "Orders", GetType(String))
        columns(11) = New DataColumn(_SUBMITTEDTIME & "Orders", GetType(Date))
        columns(12) = New DataColumn(_UPDATEDTIME & "Orders", GetType(Date))
        columns(13) = New DataColumn(_TENOR & "Orders", GetType(String))
        columns(14) = New DataColumn(_EXPIRATION & "Orders", GetType(String))
        columns(15) = New DataColumn("discretionOrders", GetType(String))
        columns(16) = New DataColumn("userIdOrders", GetType(String))
        columns(17) = New DataColumn(_CANCEL & "Orders", GetType(String))
        columns(18) = New DataColumn(_ORDERID & "Orders", GetType(String))

        _ordersTable = New DataTable("TradeTable1")
        Dim DataKey(1) As DataColumn
        DataKey(0) = columns(18)

        Dim columnIndex As Integer = 0
        ' Adds columns 0 through MaxDISPLAYEDOrdersColumns inclusive, which is all 19. The order
        ' id column at index 18 is therefore added before it becomes the key.
        Do
            _ordersTable.Columns.Add(columns(columnIndex))
            columnIndex += 1
        Loop While columnIndex <= MaxDISPLAYEDOrdersColumns
        _ordersTable.PrimaryKey = DataKey


        _ordersGrid.DataSource = New DataView(_ordersTable)
        _gtsCountDown = New GtsCountDown(_ordersTable)

        InitializeColumnsDataBase(_ordersGrid, Nothing)
    End Sub

    ''' <summary>
    ''' True when the id contains an "L" after its first character and does not end with "L1". For
    ''' example "12L3" gives True, "12L1" gives False, and "L3" gives False because the L is at
    ''' index 0. An id with no L also gives False.
    ''' </summary>
    Private Shared Function IsChildOrder(ByVal oid As String) As Boolean
        Dim L1 As String = "L" & 1
        Dim l1Index As Integer = oid.IndexOf("L")

        If l1Index > 0 Then
            If Not oid.EndsWith(L1) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds a detached row from an order's current state. The row is not added to the table, and
    ''' the caller decides what to do with it.
    ''' </summary>
    Private Function GetRowInfo(ByVal order As BaseOrderType) As DataRow
        Dim filledAmount As ULong = 0
        Dim vwap As Double
        Dim expiration As String

        Dim row As DataRow = _ordersTable.NewRow()
        row(_ORDERID & "Orders") = order.ClientOrderId
        row(_ID & "Orders") = order.CXOrderID

        ' The updated time is set only once the order has a fill. Before that the cell stays
        ' empty, which is DBNull.
        If order.CurrentFill("") IsNot Nothing Then
            row(_UPDATEDTIME & "Orders") = order.CurrentFill("").TransactTime.ToLocalTime
        End If
        row(_SUBMITTEDTIME & "Orders") = order.SubmittedTime.ToLocalTime

        If order.Side = SideType.Buy Then
            row(_BUYSELL & "Orders") = Resources.buy
        Else
            row(_BUYSELL & "Orders") = Resources.sell
        End If
        Dim key As String = _TYPEOFORDER & "Orders"
        ' Known order type texts are replaced with localized resource strings. Any other text is
        ' shown as it is.
        Select Case order.OrderTypeText
            Case "IFD Limit"
                row(key) = Resources.ifdlimit
            Case "IFD Stop Loss"
                row(key) = Resources.ifdstop
            Case "Stop Loss"
                row(key) = Resources.stoploss
            Case "Stop Limit"
                row(key) = Resources.stoplimit
            Case "Limit"
                row(key) = Resources.limit
            Case "Market"
                row(key) = Resources.market
            Case "OCO Limit"
                row(key) = Resources.ocolimit
            Case "OCO Stop Limit"
                row(key) = Resources.ocostoplimit
            Case "OCO Stop Loss"
                row(key) = Resources.ocostoploss
            Case Else
                row(key) = order.OrderTypeText
        End Select
        row(_CURRENCY & "Orders") = order.CurrencyPair
        row(_VS & "Orders") = order.DealtCurrency
        row(_STATUS & "Orders") = order.OrdStatusString
        ' An order size below 1 is only logged. The row still gets the size as it is.
        If order.Size < 1 Then
            Foundation.logger.AddLine(Foundation.logger.MessageType.Normal, "Error: Order Size is less than 1")
        End If
        row("amountOrders") = order.Size ' It could also be lots
        Dim limitRateString As String = ClsGlobalConfig.FormatPrice(order.CurrencyPair, order.LimitPrice, 0)
        Dim stopRateString As String = ClsGlobalConfig.FormatPrice(order.CurrencyPair, order.StopPrice, 0)
        ' Which rate cells get text depends on the order type. Stop-limit shows both rates, stop
        ' shows only the stop, market shows neither, and any other type not matched above shows
        ' only the limit.
        If BaseOrderType.StopLimitOrder = order.OrderType Then
            row(_STOPRATE & "Orders") = stopRateString
            row(_LIMITRATE & "Orders") = limitRateString
        ElseIf BaseOrderType.StopOrder = order.OrderType Then
            row(_STOPRATE & "Orders") = stopRateString
            row(_LIMITRATE & "Orders") = Resources.na
        ElseIf BaseOrderType.MarketOrder = order.OrderType Then
            row(_STOPRATE & "Orders") = Resources.na
            row(_LIMITRATE & "Orders") = Resources.na
        ElseIf "V"c = order.OrderType Then
            If order.TrailTriggerPrice <> 0 Then
                Dim helper As PriceHelper = ClsGlobalConfig.InstrumentModelManager _
                .GetCurrency(order.CurrencyPair).GetPriceHelper(order.Side)

                row(_STOPRATE & "Orders") = ClsGlobalConfig.FormatPrice(order.CurrencyPair, order.TrailTriggerPrice, 0)
                Dim stopLimitPrice As Double = helper.GetStopLimitPrice(order.Side, order.TrailTriggerPrice,
                                                                        order.MaxSlippage)
                If stopLimitPrice <> 0 Then
                    row(_LIMITRATE & "Orders") = ClsGlobalConfig.FormatPrice(order.CurrencyPair, stopLimitPrice, 0)
                Else
                    row(_LIMITRATE & "Orders") = Resources.na
                End If
            Else
                row(_STOPRATE & "Orders") = Resources.na
                row(_LIMITRATE & "Orders") = Resources.na
            End If
        Else
            row(_STOPRATE & "Orders") = Resources.na
            row(_LIMITRATE & "Orders") = limitRateString
        End If
        vwap = 0
        ' VWAP starts as the latest fill price, and 0 when there is no fill. UpdateOrderTable
        ' replaces it with order.Vwap().
        If order.CurrentFill("") IsNot Nothing Then
            filledAmount = order.FilledSize
            vwap = order.CurrentFill("").Price
        End If
        row(_VWAP & "Orders") = vwap
        ' Shows thousands separators with at least one digit. For example 1500000 becomes
        ' "1,500,000" and 0 becomes "0".
        row(_AMOUNT_FILLED & "Orders") = Format(filledAmount, "#,###,###,##0")
        row(_TENOR & "Orders") = "SP"
        expiration = BaseOrderType.GetExpirationString(order, False).fullExpiration
        Dim existingOrder As DataRow = _ordersTable.Rows.Find(order.ClientOrderId)
        ' For a partially filled order that already has a row, the stored expiration text is
        ' carried over instead of being recomputed.
        If order.OrdStatus = QuickFix.OrdStatus.PARTIALLY_FILLED And existingOrder IsNot Nothing Then
            row(_EXPIRATION & "Orders") = existingOrder(_EXPIRATION & "Orders")
        Else
            row(_EXPIRATION & "Orders") = expiration
        End If ' Must present date as STRING so that sort works correctly (% doesn't sort correctly either)
        row(_CANCEL & "Orders") = Resources.cancel
        ' The discretion column is filled only for limit orders of type "R". It shows the
        ' discretionary offset converted to pips by the instrument's price helper.
        If TypeOf order Is QFLimitOrder Then
            Dim discretion As String
            If CType(order, QFLimitOrder).OrderType = "R"c Then
                Dim disOrder As QFLimitOrder = CType(order, QFLimitOrder)
                Dim inst As InstrumentModel = CType(ClsGlobalConfig.InstrumentModelManager.GetCurrency(order.CurrencyPair), InstrumentModel)
                discretion = inst.GetPriceHelper(order.Side).GetOffsetPips(disOrder.DiscretionaryOffsetRate)
                row("discretionOrders") = discretion
            End If
        End If
        row("userIdOrders") = order.trader
        GetRowInfo = row
    End Function

    ''' <summary>
    ''' Removes the rows of every displayable order in the chain, recursing into children that have
    ''' their own children. The argument must be a LinkedOrderType, or the cast fails.
    ''' </summary>
    Public Sub RemoveTradeRows(ByRef order As BaseOrderType)
        Dim LinkedOrder As LinkedOrderType = CType(order, LinkedOrderType)
        Dim iterator As BaseOrderType = CType(LinkedOrder.GetFirst, BaseOrderType)

        While iterator IsNot Nothing
            If IsDisplayable(iterator) Then

                RemoveTradeRowByOrderID(iterator.ClientOrderId)
            End If

            iterator = CType(LinkedOrder.GetNext, BaseOrderType)
            If iterator IsNot Nothing AndAlso iterator.HasChildren Then
                RemoveTradeRows(iterator)
            End If
        End While
    End Sub

    ''' <summary>
    ''' The orders grid is updated for every report. The done grid is skipped for order status
    ''' responses, which are not new executions.
    ''' </summary>
    Private Sub ReceivedUpdatedOrder(ByVal order As BaseOrderType, ByVal exectype As Char)
        Call UpdateOrderTable(order)
        If exectype = QuickFix.ExecType.ORDER_STATUS Then
            Exit Sub
        End If
        UpdateDoneTable(order)
    End Sub

    ''' <summary>
    ''' A closed order has all of its rows removed. Any other order has a fresh row built and added
    ''' for each displayable order in its chain.
    ''' </summary>
    Private Sub UpdateOrderTable(ByVal order As BaseOrderType)
        If Foundation.Utils.MinimizeDrawing Then
            Return
        End If
        If order.IsClosed Then
            RemoveTradeRows(order)
            ' Closing an order, and also a partial fill, calls EnablePositionGridButtons with True
            ' for the order's currency pair and secondary id.
            EnablePositionGridButtons(True, order.CurrencyPair, order.SecondaryClOrdID(False), String.Empty, False)
        Else
            If order.OrdStatus = QuickFix.OrdStatus.PARTIALLY_FILLED Then
                EnablePositionGridButtons(True, order.CurrencyPair, order.SecondaryClOrdID(False), String.Empty, False)
            End If
            Dim iterator As BaseOrderType = CType(CType(order, LinkedOrderType).GetFirst(), BaseOrderType)
            While iterator IsNot Nothing
                If IsDisplayable(iterator) Then
                    Dim row As DataRow = GetRowInfo(iterator)


                    If iterator.CurrentFill("") IsNot Nothing Then
                        row(_VWAP & "Orders") = iterator.Vwap()
                        ' The GTS check uses the top-level order's filled state. When it holds,
                        ' the entry leaves the countdown and the expiration shows zero seconds.
                        If BaseOrderType.IsGTS(iterator.WhenToExpire) AndAlso order.IsOrderfilled Then
                            _gtsCountDown.RemoveGTSOrder(iterator.ClientOrderId)
                            row(_EXPIRATION & "Orders") = 0 & " " & BaseOrderType.Seconds
                        End If
                    End If
                    ' Currency, vs and id are blanked for child orders. This leaves those cells
                    ' empty on the child rows under their parent.
                    If IsChildOrder(iterator.ClientOrderId) Then
                        row(_CURRENCY & "Orders") = String.Empty
                        row(_VS & "Orders") = String.Empty
                        row(_ID & "Orders") = String.Empty
                    End If
                    AddTradeRow(row)
                    ' For a child order this passes the id that was just blanked, which is an
                    ' empty string.
                    Call ChangeOrderGridStyle(row(_ID & "Orders").ToString)
                End If
                iterator = CType(CType(order, LinkedOrderType).GetNext, BaseOrderType)
                If iterator IsNot Nothing AndAlso iterator.HasChildren Then
                    UpdateOrderTable(iterator)
                End If
            End While


        End If
    End Sub

    ''' <summary>
    ''' Does nothing if the table has not been built or has no rows.
    ''' </summary>
    Public Sub ClearTradeTable()
        If _ordersTable Is Nothing OrElse _ordersTable.Rows.Count <= 0 Then
            Exit Sub
        End If
        _ordersTable.Clear()
    End Sub

    ''' <summary>
    ''' Only non-container orders get rows. Container orders in a linked chain are walked for their
    ''' children but are never shown themselves.
    ''' </summary>
    Private Shared Function IsDisplayable(ByRef order As BaseOrderType) As Boolean
        Return Not BaseOrderType.IsContainer(CType(order, QFBaseOrderType))
    End Function

#End Region


#Region "Summary Grid"

    ''' <summary>
    ''' Header clicks and clicks on disabled close buttons are ignored. Otherwise it opens a closing
    ''' order form sized to the full open position of the current row's instrument.
    ''' </summary>
    Private Sub summaryGrid_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

        If e.RowIndex = -1 Then Exit Sub
        Dim priceslippage As Double = -1
        Dim slippageEnabled As Boolean
        ' She clicked on the 'Close Buy' cell
        If e.ColumnIndex = _summaryGrid.CurrentRow.Cells("closeBuy" & _summaryGrid.Name).ColumnIndex OrElse
                e.ColumnIndex = _summaryGrid.CurrentRow.Cells("closeSell" & _summaryGrid.Name).ColumnIndex Then

            Dim buttonCell As DataGridViewDisableButtonCell = CType(_summaryGrid.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewDisableButtonCell)
            If Not buttonCell.Enabled Then Exit Sub
            Dim instrument As String = _summaryGrid.CurrentRow.Cells(_CURRENCY & _summaryGrid.Name).Value.ToString()
            Dim cc As InstrumentModel =
                CType(ClsGlobalConfig.InstrumentModelManager.GetCurrency(instrument), InstrumentModel)
            ' The position sign is dropped, so a position of -250000 gives a close amount of
            ' 250000. The side comes from the clicked column, not from the sign.
            Dim closeAmount As ULong = CULng(Math.Abs(ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker.GetOpenPositionAmount(instrument)))
            Dim side As SideType
            ' Close Buy opens a Sell order and Close Sell opens a Buy order.
            If e.ColumnIndex = _summaryGrid.CurrentRow.Cells("closeBuy" & _summaryGrid.Name).ColumnIndex Then
                side = SideType.Sell
            Else
                side = SideType.Buy
            End If
            Dim orderForm As OrderFormHelper = cc.GetOrderForm(side, String.Empty, closeAmount, ModeType.CloseIt, True)

            orderForm.ShowMe()
            ' Slippage is set after ShowMe, with a price of -1 and enabling left at its default of
            ' False.
            orderForm.MarketSlippage = priceslippage
            orderForm.MarketSlippageEnabled = slippageEnabled
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Maps the sorted grid's name to the tab whose grids are refreshed. PositionGrid,
    ''' instrumentgrid and the closed position grid have their own tabs, and any other name
    ''' refreshes the summary tab.
    ''' </summary>
    Private Sub GridSorted(ByVal sender As Object, ByVal e As EventArgs)
        Dim id As String
        If TypeOf sender Is HierarchicalGridView Then
            id = CType(sender, HierarchicalGridView).Name
        Else
            id = CType(sender, NDataGridView).Name
        End If

        If id = "PositionGrid" Then
            RefreshGrids("tabPosition", False)
        ElseIf id = "instrumentgrid" Then
            RefreshGrids("tabInstrumentGrid", False)
        ElseIf id = _closedPositionGrid.Name Then
            RefreshGrids("tabClosedPosition", False)
        Else
            RefreshGrids("tabSummary", False)
        End If
    End Sub


End Class
