Imports Utilities
Imports Utilities.QuickFixEngineConstants
Imports TradeBaseClasses
Imports Views
Imports Foundation
Imports HierarchicalGrid
Imports Nevron.UI
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports System.Drawing
Imports System.Windows.Forms
Imports Processing.My
Imports System.ComponentModel
Imports System.Linq

Imports Utilities.WhiteLabelSupport

Partial Public Class ClsDisplayGridManager
    Implements IPresenter

#Region "controls"
#End Region

#Region " Public Sub New() "
#End Region

#Region "Cell Click Event"
    ''' <summary>
    ''' Handles clicks on the close and protect buttons of the position grid. In grouped
    ''' money-manager mode, a parent-row click closes every position under it, and a child-row click
    ''' closes one position with an allocation string. Otherwise the open amount is read from the
    ''' active client's position tracker and a close or protect order is raised. The side always
    ''' opposes the position: long amounts are sold, short amounts bought.
    ''' </summary>
    Private Sub Positiongrid_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        Try
            ' Header clicks (row -1) and clicks outside the two button columns end here. Both
            ' column indices are read from the current row's cells.
            If e.RowIndex = -1 OrElse (e.ColumnIndex <> _positionGrid.CurrentRow.Cells(_CLOSEPOSITION & _positionGrid.Name).ColumnIndex AndAlso e.ColumnIndex <> _positionGrid.CurrentRow.Cells(_PROTECTPOSITION & _positionGrid.Name).ColumnIndex) Then
                Exit Sub
            End If

            Dim grid As HierarchicalGridView = CType(sender, HierarchicalGridView)
            ' In the grouped tree this ID is the user or currency shown on the row. Otherwise it
            ' is the position ID handed to the order.
            Dim userText As String = _positionGrid.CurrentRow.Cells(_ID & _positionGrid.Name).Value.ToString

            ' A disabled close button blocks both closing and protecting, because the protect
            ' branch is nested inside this check.
            If CType(_positionGrid.CurrentRow.Cells(_CLOSEPOSITION & _positionGrid.Name), DataGridViewDisableButtonCell).Enabled Then

                ' Grouped by user: a parent row's ID equals its own group name, and that equality
                ' is what separates a parent click from a child click.
                If ClsGlobalConfig.Mode = UserModeType.MoneyManager AndAlso _PositionGroupBy = PositionGroupBy.User Then
                    If e.ColumnIndex <> _positionGrid.CurrentRow.Cells(_CLOSEPOSITION & _positionGrid.Name).ColumnIndex Then Exit Sub
                    'If the selected cell is on the parent node
                    Dim parentUserText As String = GetParentGroupName(grid, e.RowIndex)

                    ' Parent row: every position of that user is closed, one order per currency,
                    ' through SendEachIndividually with byUser set.
                    If userText = parentUserText Then
                        If Utils.MsgboxWait(String.Format(Resources.closealluserspositions, userText), MsgBoxStyle.YesNo, My.Resources.closeallpositions) = System.Windows.Forms.DialogResult.Yes Then
                            SendEachIndividually(userText, parentUserText, True)
                        Else
                            Exit Sub
                        End If
                    Else
                        If Utils.MsgboxWait(String.Format(My.Resources.closeallccyuserpositions, userText, parentUserText), MsgBoxStyle.YesNo, My.Resources.closeallpositions) = System.Windows.Forms.DialogResult.Yes Then
                            ' On a child row the ID is the currency and the parent name is the
                            ' user. For example, an amount of -50000 becomes a buy of 50000
                            ' allocated as "user=50000;".
                            Dim amount = CLng(_positionGrid.CurrentRow.Cells("amount" & _positionGrid.Name).Value.ToString)
                            HandleClosePosition(ClsGlobalConfig.InstrumentModelManager.GetCurrency(userText), IIf(amount > 0, SideType.Sell, SideType.Buy), Math.Abs(amount), userText, parentUserText & "=" & Math.Abs(amount) & ";")
                        Else
                            Exit Sub
                        End If
                    End If

                ElseIf ClsGlobalConfig.Mode = UserModeType.MoneyManager AndAlso _PositionGroupBy = PositionGroupBy.CurrencyPair Then

                    ' Grouped by currency pair: the parent row holds the pair and the child rows
                    ' hold clients.
                    If e.ColumnIndex <> _positionGrid.CurrentRow.Cells(_CLOSEPOSITION & _positionGrid.Name).ColumnIndex Then Exit Sub
                    Dim parentUserText As String = GetParentGroupName(grid, e.RowIndex)

                    ' Parent click: each managed client holding this position gets its own close
                    ' order. Passing False makes SendEachIndividually loop over the managed
                    ' clients.
                    If parentUserText = userText Then
                        If Utils.MsgboxWait(String.Format(My.Resources.closealluserspositions, userText), MsgBoxStyle.YesNo, My.Resources.closeallpositions) = System.Windows.Forms.DialogResult.Yes Then
                            SendEachIndividually(userText, parentUserText, False)
                        Else
                            Exit Sub
                        End If
                    Else
                        If Utils.MsgboxWait(String.Format(My.Resources.closeallccyuserpositions, parentUserText, userText), MsgBoxStyle.YesNo, My.Resources.closeallpositions) = System.Windows.Forms.DialogResult.Yes Then
                            Dim amount As Long
                            ' The instrument comes from the parent row's pair, while the
                            ' allocation key is taken from the child row's currency column.
                            Dim currencyID As String = GetParentGroupName(grid, e.RowIndex)
                            amount = CLng(_positionGrid.CurrentRow.Cells("amount" & _positionGrid.Name).Value.ToString)
                            Dim currency As String = _positionGrid.CurrentRow.Cells(_CURRENCY & _positionGrid.Name).Value.ToString
                            HandleClosePosition(ClsGlobalConfig.InstrumentModelManager.GetCurrency(currencyID), IIf(amount > 0, SideType.Sell, SideType.Buy), Math.Abs(amount), userText, currency & "=" & Math.Abs(amount) & ";")
                        Else
                            Exit Sub
                        End If
                    End If
                Else
                    ' Ungrouped path: the amount comes from the position tracker rather than the
                    ' grid cell. A zero amount does nothing, and an unknown currency shows an
                    ' error instead of raising an order.
                    Dim currency As String = _positionGrid.CurrentRow.Cells(_CURRENCY & _positionGrid.Name).Value.ToString
                    Dim pm = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker
                    Dim amount = CLng(pm.GetOpenPositionAmount(currency, userText))

                    If amount <> 0 Then
                        Dim cur = ClsGlobalConfig.InstrumentModelManager.GetCurrency(currency)
                        If cur IsNot Nothing Then
                            Dim side As SideType
                            If amount > 0 Then
                                side = SideType.Sell
                            Else
                                side = SideType.Buy
                            End If
                            ' The sign has already become the side, so only the magnitude goes on
                            ' the order.
                            amount = Math.Abs(amount)

                            If e.RowIndex > -1 Then
                                If e.ColumnIndex = _positionGrid.CurrentRow.Cells(_CLOSEPOSITION & _positionGrid.Name).ColumnIndex Then
                                    _positionGrid.CurrentCell.ReadOnly = True
                                    HandleClosePosition(cur, side, amount, userText)
                                ElseIf e.ColumnIndex = _positionGrid.CurrentRow.Cells(_PROTECTPOSITION & _positionGrid.Name).ColumnIndex Then
                                    ' Protect starts from the position's open price. The price is
                                    ' formatted to the currency's precision and then converted
                                    ' back to Double for the order form.
                                    Dim rate = ClsGlobalConfig.FormatPrice(cur.Currency, pm.GetOpenPositionPrice(currency, userText))
                                    HandleProtectPosition(cur, side, amount, CDbl(rate), userText)
                                End If
                            End If
                        Else
                            Utils.Msgbox(My.Resources.cannotcloseposition, MsgBoxStyle.OkOnly, My.Resources.defaulterrortitle)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception, such as a missing column or a null cell value, is logged and
            ' swallowed, so a bad click leaves the grid usable.
            logger.AddLine(logger.MessageType.Exception, "Exception in clsDisplayGridManager/Positiongrid_CellContentClick: " & ex.ToString & vbCrLf & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Closes positions one order at a time. With byUser, positionID is a client key and every
    ''' nonzero position of that client is closed, allocated to the client's user ID. Without
    ''' byUser, currencyPair names the currency and positionID the position, and every managed client
    ''' holding it gets a separate order.
    ''' </summary>
    Sub SendEachIndividually(ByVal positionID As String, ByVal currencyPair As String, ByVal byUser As Boolean)
        'This sub will close each users' position in the same currency separately.

        If byUser Then
            Dim client = ClsGlobalConfig.ClientManager.GetClient(positionID)
            Dim position As positionItem
            For Each position In client.PositionTracker.Positions.Values
                ' Amount is tested as a Boolean, so any nonzero value passes, whether long or
                ' short.
                If position.Amount Then
                    Dim curStorage = ClsGlobalConfig.InstrumentModelManager.GetCurrency(position.Currency)
                    ' The magnitude reaches ULong through its string form. For example, an amount
                    ' of -25000 gives a buy of 25000 allocated as "userID=25000;".
                    HandleClosePosition(curStorage, IIf(position.Amount > 0, SideType.Sell, SideType.Buy), ULong.Parse(Math.Abs(position.Amount).ToString), positionID, client.Session.userID & "=" & Math.Abs(position.Amount).ToString & ";")
                End If
            Next

        Else
            Dim curStorage = ClsGlobalConfig.InstrumentModelManager.GetCurrency(currencyPair)
            Dim client As Client
            For Each client In ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients.Values
                ' GetPositions can return Nothing for a client with no position under this ID;
                ' such clients are skipped.
                Dim positions = client.PositionTracker.GetPositions(positionID)
                If positions IsNot Nothing Then
                    Dim position As positionItem
                    For Each position In positions.Values
                        If position.Amount Then
                            HandleClosePosition(curStorage, IIf(position.Amount > 0, SideType.Sell, SideType.Buy), ULong.Parse(Math.Abs(position.Amount).ToString), positionID, client.Session.userID & "=" & Math.Abs(position.Amount).ToString & ";")
                        End If
                    Next
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Nets all managed clients' holdings of one position into at most two orders. One sell covers
    ''' the summed long amounts and one buy covers the summed short amounts, each listing its
    ''' contributing clients. For example, +100000, +50000 and -30000 give a sell of 150000
    ''' allocated "a=100000;b=50000;" and a buy of 30000 allocated "c=30000;".
    ''' </summary>
    Sub SendSummedUpOrders(ByVal positionID As String, ByVal currencyPair As String)

        Dim amount As Double
        Dim allocationString As String = String.Empty

        Dim totalAmountLong As Double
        Dim totalAmountShort As Double
        Dim allocationStringShort As String = String.Empty

        Dim client As Client
        For Each client In ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients.Values
            Dim positions = client.PositionTracker.GetPositions(positionID)
            If positions IsNot Nothing Then
                amount = positions.Item(positionID).Amount
                If amount > 0 Then
                    totalAmountLong += positions.Item(positionID).Amount
                    allocationString &= client.Session.userID & "=" & Math.Abs(amount) & ";"
                ElseIf amount < 0 Then
                    totalAmountShort += positions.Item(positionID).Amount
                    allocationStringShort &= client.Session.userID & "=" & Math.Abs(amount) & ";"
                End If
            End If
        Next
        ' currencyPair is used only to look up the instrument.
        Dim curStorage = ClsGlobalConfig.InstrumentModelManager.GetCurrency(currencyPair)
        ' Each side is sent only when its total is nonzero, so a purely long book produces just
        ' the sell order.
        If totalAmountLong > 0 Then
            HandleClosePosition(curStorage, SideType.Sell, ULong.Parse(Math.Abs(totalAmountLong).ToString), positionID, allocationString)
        End If

        If totalAmountShort < 0 Then
            HandleClosePosition(curStorage, SideType.Buy, ULong.Parse(Math.Abs(totalAmountShort).ToString), positionID, allocationStringShort)
        End If
    End Sub

    ''' <summary>
    ''' Returns the currency-column value of the row's parent node, or of the row itself when it has
    ''' no top-level parent. A top-level row therefore returns its own value, which lets callers
    ''' tell parent clicks from child clicks. Only the immediate parent is consulted.
    ''' </summary>
    Function GetParentGroupName(ByVal grid As HierarchicalGridView, ByVal rowIndex As Integer) As String
        Dim columnIndex As Integer = _positionGrid.Columns(_CURRENCY & _positionGrid.Name).Index
        Dim currentNode As HierarchicalGridNode = grid.GetNodeForRow(rowIndex)

        If grid.Nodes.Contains(currentNode.Parent) Then
            Return currentNode.Parent.Cells(columnIndex).Value.ToString
        Else
            Return currentNode.Cells(columnIndex).Value.ToString
        End If
    End Function
#End Region

#Region "HandlePositionAction methods"

    ''' <summary>
    ''' Opens a protect order form pre-filled with side, amount and rate. It returns quietly when
    ''' the instrument or the form is missing.
    ''' </summary>
    Private Shared Sub HandleProtectPosition(ByVal curStorage As InstrumentModel, ByVal sd As SideType, ByVal amt As ULong, ByVal rate As Double, ByVal positionId As String)
        If curStorage Is Nothing Then Return
        Dim newOrderForm As OrderFormHelper = curStorage.GetOrderForm(sd, positionId, amt, ModeType.ProtectPosition)
        If newOrderForm Is Nothing Then Return
        newOrderForm.Pricehelper.PurchasePrice = rate
        newOrderForm.ShowMe()
    End Sub

    ''' <summary>
    ''' Sends an immediate market close when one-click closing is enabled or the user is a money
    ''' manager, provided the trade-warning check allows it. Otherwise it opens the order form for
    ''' manual confirmation. Allocations defaults to empty, so single-account closes carry no split.
    ''' </summary>
    Private Shared Sub HandleClosePosition(ByVal curStorage As InstrumentModel, ByVal sd As SideType, ByVal amt As ULong, ByVal positionId As String, Optional ByVal allocations As String = "")
        Try
            If (ClsGlobalConfig.TradeMode = ModeType.OneClick AndAlso ClsGlobalConfig.OneClickClose) OrElse ClsGlobalConfig.Mode = UserModeType.MoneyManager Then
                If ClsTradeManager.AllowTradeAfterWarn(curStorage.Currency, True) Then
                    ' A price of zero with a one-second good-for-second expiry makes this an
                    ' immediate market order; partial fills are accepted below.
                    Dim orderFactory As New OrderFactory(curStorage.Currency, Utils.BaseCurrency(curStorage.Currency), sd, 0, "OC")
                    orderFactory.SetExpiration(ExpiryType.GoodForSecond, DateTime.MinValue, TimeSpan.FromSeconds(1))
                    Dim mo = orderFactory.GetMarketOrder(amt, Nothing, 0)

                    mo.AllowPartialFills = True
                    ' In OSO trading mode the order is tied to the closed position through its
                    ' secondary client order ID.
                    If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.OSO Then
                        mo.SecondaryClOrdID(positionId) = True
                    End If
                    mo.Allocations = allocations
                    ClsGlobalConfig.TradeManager.SendOrder(mo)
                End If
            Else
                Dim newOrderForm As OrderFormHelper = curStorage.GetOrderForm(sd, positionId, amt, ModeType.ClosePosition)
                If newOrderForm Is Nothing Then Return
                newOrderForm.ShowMe()
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, "Exception in clsDisplayGridManager/HandleClosePosition: " & ex.ToString & vbCrLf & ex.StackTrace)
            Utils.Msgbox(My.Resources.cannotcloseposition, MsgBoxStyle.OkOnly, My.Resources.defaulterrortitle)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Cancels one order after the user confirms, but only when its cancel button is enabled. The
    ''' order-ID and ID cells of the clicked row supply both identifiers for the trade manager.
    ''' </summary>
    Private Sub CancelOrder(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim grid As NDataGridView = CType(sender, NDataGridView)
        Dim colIdx As Integer = e.ColumnIndex
        Dim rowIdx As Integer = e.RowIndex

        If rowIdx > -1 AndAlso colIdx = _ordersGrid.Columns(_CANCEL & "Orders").Index Then
            Dim buttoncell As DataGridViewDisableButtonCell = CType(_ordersGrid.Rows(rowIdx).Cells(colIdx), DataGridViewDisableButtonCell)
            If Not buttoncell.Enabled Then Return
            Dim origOrderID As String = grid(_ordersGrid.Columns(_ORDERID & "Orders").Index, rowIdx).Value.ToString
            Dim idIdx As Integer = _ordersGrid.Columns(_ID & "Orders").Index
            Dim id As String = grid(idIdx, rowIdx).Value.ToString()
            If Utils.MsgboxWait(My.Resources.cancelorderprompt, MsgBoxStyle.OkCancel, My.Resources.cancelorder) = DialogResult.OK Then
                ClsGlobalConfig.TradeManager.CancelOrder(origOrderID, id)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancels every order in the table after a single confirmation. The rows are first copied into
    ''' a list, so the loop issuing cancels never enumerates the table itself.
    ''' </summary>
    Private Sub ContextMenuClicked_Orders(ByVal sender As Object, ByVal args As ToolStripItemClickedEventArgs)
        If Utils.MsgboxWait(My.Resources.cancelallordersprompt, MsgBoxStyle.OkCancel, My.Resources.cancelorder & "s") = DialogResult.OK Then
            Dim rowList = New ArrayList

            Dim orderId As String = String.Empty
            For Each row As DataRow In _ordersTable.Rows
                rowList.Add(row)
            Next
            For Each row As DataRow In rowList
                Dim id As String = ""
                Dim currency As String = ""
                Try
                    orderId = row(_ORDERID & "Orders").ToString
                    currency = row(_CURRENCY & "Orders").ToString
                    id = row(_ID & "Orders").ToString
                Catch ex As Exception
                    logger.AddLine(logger.MessageType.Exception, "Exception in clsDisplayGridManager/ContextMenuClicked: " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
                ' Rows with an empty currency are skipped, including rows whose fields failed to
                ' read above.
                If Not String.IsNullOrEmpty(currency) Then
                    ClsGlobalConfig.TradeManager.CancelOrder(orderId, id)
                End If
            Next
        End If
        ' The menu is hidden whether or not the user confirmed.
        _cmsOrders.Hide()
    End Sub

    ''' <summary>
    ''' Rebuilds the context menu on each right click. The handler is removed before it is re-added,
    ''' so it is never attached twice. Only the orders grid gets the cancel-all item. The menu
    ''' appears at the click point only when it has items and the grid has rows.
    ''' </summary>
    Private Sub RightClick(ByVal sender As Object, ByVal args As EventArgs) Handles _ordersGrid.Click, _positionGrid.Click
        ' The click arguments are treated as MouseEventArgs so the button and the position can be
        ' read.
        Dim e As System.Windows.Forms.MouseEventArgs = args

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim grid As NDataGridView = CType(sender, NDataGridView)

            RemoveHandler _cmsOrders.ItemClicked, AddressOf ContextMenuClicked_Orders
            _cmsOrders.Items.Clear()
            If grid.Name = _ordersGrid.Name Then
                _cmsOrders.Items.Add(My.Resources.cancelallorders)
                AddHandler _cmsOrders.ItemClicked, AddressOf ContextMenuClicked_Orders
            End If

            If _cmsOrders.Items.Count <> 0 Then
                If grid.Rows.Count > 0 Then
                    Dim p As Point
                    p.X = e.X
                    p.Y = e.Y
                    _cmsOrders.Show(grid, p)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Starts modifying the order on the clicked row. The stored order ID is reduced to its
    ''' original ID before it goes to the trade manager, and any failure is logged.
    ''' </summary>
    Private Sub ModifyOrder(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim rowIdx As Integer = e.RowIndex

        If rowIdx > -1 Then
            Dim origOrderID As String
            Try
                Dim idIdx As Integer = _ordersGrid.Columns(_ORDERID & "Orders").Index
                Dim id As String = _ordersGrid(idIdx, rowIdx).Value.ToString()
                origOrderID = BaseOrderType.GetOriginalID(id)
                ClsGlobalConfig.TradeManager.ModifyOrder(origOrderID)
            Catch ex As Exception
                logger.AddLine(logger.MessageType.Exception, "Exception in clsDisplayGridManager/CreateDoneRowMM: " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' When called off the UI thread, the call is re-invoked on the delegate form's thread. The
    ''' caption then gets the open-order count appended only when the count is above zero, e.g.
    ''' "Orders (3)".
    ''' </summary>
    Public Sub ShowOpenOrders()
        If ClsGlobalConfig.DelegateForm IsNot Nothing Then
            If ClsGlobalConfig.DelegateForm.InvokeRequired Then
                Dim d As New ShowOpenOrdersDelegate(AddressOf ShowOpenOrders)
                ClsGlobalConfig.DelegateForm.Invoke(d)
                Exit Sub
            End If
        End If

        If _orderspanel IsNot Nothing Then
            _orderspanel.Text = My.Resources.orders
            Dim nOpenOrders = ClsGlobalConfig.QuickFixEngine.NumOpenOrders()
            If nOpenOrders > 0 Then
                _orderspanel.Text = My.Resources.orders & " (" & nOpenOrders & ")"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Without rollover each order's currency is unsubscribed and the orders table is then emptied.
    ''' With rollover the orders remain, and their currencies stay subscribed.
    ''' </summary>
    Public Sub ClearGrid(ByVal isrollover As Boolean)
        Try

            If Not isrollover Then
                For Each row As DataRow In _ordersTable.Rows
                    ' Unsubscribing happens once per order row, so a currency with three open orders
                    ' is unsubscribed three times.
                    Dim ccyName As String = CType(row(_CURRENCY & "Orders"), String)
                    If Not String.IsNullOrEmpty(ccyName) Then
                        ClsGlobalConfig.InstrumentModelManager.UnSubscribe(ccyName)
                    End If
                Next
                _ordersTable.Clear()
            End If
            _doneGrid.Nodes.Clear()
            ClearPositions()

            _closedPositionTable.Clear()
            _summaryTable.Clear()
            If ClsGlobalConfig.UsingMargin Then _availableMarginTable.Clear()

        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, "Exception in clsDisplayGridManager/ClearGrid: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' After the position tree is emptied, the position-count display is refreshed to match.
    ''' </summary>
    Public Sub ClearPositions()
        _positionGrid.Nodes.Clear()
        ShowNumberOfPositions()
    End Sub

#Region " set Display order database "
    ''' <summary>
    ''' Saves every column's visibility and current display index to the database under the grid's
    ''' name.
    ''' </summary>
    Private Shared Sub CacheDisplayOrder(ByRef t_grid As NDataGridView)
        Dim displayIndex As Integer
        For i As Integer = 0 To t_grid.Columns.Count - 1
            displayIndex = t_grid.Columns(i).DisplayIndex
            DbData.dbAccess.GetInstance.AddColumnsRowToDB(t_grid.Columns(i).Name, t_grid.Columns(i).Visible, displayIndex, t_grid.Name)
        Next
    End Sub

    ''' <summary>
    ''' When the database holds nothing for this grid, the current columns are stored with indices
    ''' 0, 1, 2 and so on, or with displayIndicies taken by position, which then needs at least one
    ''' entry per column. Otherwise the saved order and visibility are applied. A saved name missing
    ''' from the grid raises an exception that is logged, and the columns after it stay as they
    ''' were.
    ''' </summary>
    Public Sub InitializeColumnsDataBase(ByVal grid As NDataGridView, Optional ByVal displayIndicies As Integer() = Nothing)

        Try
            Dim columns = DbData.dbAccess.GetInstance().GetDisplayIndices(grid.Name)

            If columns.Count = 0 Then
                Dim index As Integer
                For Each dgvc As DataGridViewColumn In grid.Columns

                    If displayIndicies Is Nothing Then
                        DbData.dbAccess.GetInstance.AddColumnsRowToDB(dgvc.Name, dgvc.Visible, index, grid.Name)
                    Else
                        DbData.dbAccess.GetInstance.AddColumnsRowToDB(dgvc.Name, dgvc.Visible, displayIndicies(index), grid.Name)
                    End If
                    index += 1
                Next
            Else
                For Each col In columns
                    grid.Columns(col.columnname).DisplayIndex = CInt(col.columnorder)
                    grid.Columns(col.columnname).Visible = CBool(col.isvisible)
                Next
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, "InitializeColumnsDataBase exception: " & ex.ToString)
        End Try
    End Sub
#End Region
#Region "Updating the rows"

    ''' <summary>
    ''' The cancel button is disabled when the status reads filled and enabled otherwise. Its
    ''' colours come from the white-label palette.
    ''' </summary>
    Private Shared Sub UpdateOrderRowStyle(ByVal row As DataGridViewRow)
        Dim buttoncell As DataGridViewDisableButtonCell = CType(row.Cells(_CANCEL & "Orders"), DataGridViewDisableButtonCell)
        Dim text As DataGridViewTextBoxCell = CType(row.Cells(_STATUS & "Orders"), DataGridViewTextBoxCell)

        If text.Value IsNot Nothing AndAlso text.Value.Equals(My.Resources.filled) Then
            buttoncell.Enabled = False
        Else
            buttoncell.Enabled = True          'text is notfilled.
        End If
        buttoncell.Style.BackColor = CType(WhiteLabelSupport.Palette, Nevron.UI.WinForm.Controls.NPalette).ControlLight
        buttoncell.Style.ForeColor = CType(WhiteLabelSupport.Palette, Nevron.UI.WinForm.Controls.NPalette).ControlText
    End Sub

    ''' <summary>
    ''' Re-applies styling to the grid of the named tab; any other name changes nothing.
    ''' Closed-position rows are shaded using each row's profit/loss value.
    ''' </summary>
    Public Sub RefreshGrids(ByVal tabname As String, Optional ByVal init As Boolean = False)

        If tabname = "tabOrders" Then
            ChangeOrderGridStyle()
        ElseIf tabname = "tabPosition" Then
            For Each row As DataGridViewRow In _positionGrid.Rows
                UpdatePositionRowStyle(row)
            Next
        ElseIf tabname = "tabSummary" Then
            For Each row As DataGridViewRow In _summaryGrid.Rows
                UpdateSummaryRowStyle(row)
            Next
        ElseIf tabname = "tabClosedPosition" Then
            For Each row As DataGridViewRow In _closedPositionGrid.Rows
                ShadeClosedPositionAmountColumn(row, CDbl(row.Cells(_PROFITLOSS & "Data" & _closedPositionGrid.Name).Value))
            Next

        End If
    End Sub
#End Region

End Class
