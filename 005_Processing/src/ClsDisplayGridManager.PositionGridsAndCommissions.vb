Imports System.Collections.Generic
Imports System.Data
Imports Nevron.Presentation
Imports System.Windows.Forms
Imports Nevron.UI.WinForm.Layout
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports Utilities
Imports Utilities.Utils
Imports TradeBaseClasses
Imports Utilities.QuickFixEngineConstants
Imports Foundation
Imports Views


Partial Public Class ClsDisplayGridManager
    Implements IPresenter

#Region "displayGridManager"


#Region "Variable Declarations"

    'Objects for Summary

    'Objects for Done

    'Leverage


#End Region

#Region "position grid"


#End Region

#Region "Build Position, done, block, etc"

#Region "BuildPosition"

    ''' <summary>
    ''' Hides the close and protect columns of the position grid. _positionGrid must already be set
    ''' by BuildPositionDisplay, and both columns must exist under prefix &amp; grid.Name.
    ''' </summary>
    Public Sub SetViewOnly()
        _positionGrid.Columns(_CLOSEPOSITION & _positionGrid.Name).Visible = False
        _positionGrid.Columns(_PROTECTPOSITION & _positionGrid.Name).Visible = False
    End Sub

    ''' <summary>
    ''' Binds the position grid to _positionTable. The grid and panel fields and the two column
    ''' hides are applied on every call. The columns, primary key, data source and event handlers
    ''' are set up only on the first call, while the table still has no columns.
    ''' </summary>
    Public Sub BuildPositionDisplay(ByVal positionGrid As HierarchicalGrid.HierarchicalGridView, ByVal panel As NDockingPanel)
        Try
            _positionGrid = positionGrid
            _positionsPanel = panel
            ShowNumberOfPositions()
            _positionGrid.Columns(_ACCOUNT & _positionGrid.Name).Visible = False
            _positionGrid.Columns(_UNREALIZEDHOME & _positionGrid.Name).Visible = False

            Dim colcount As Integer
            'store original column count for use later
            colcount = positionGrid.Columns.Count

            ' A second call returns here, so handlers are not attached twice and columns are not
            ' re-added. Re-adding them would throw on the duplicate column names.
            If _positionTable.Columns.Count > 0 Then
                Exit Sub
            End If

            AddHandler _positionGrid.CellContentClick, AddressOf Positiongrid_CellContentClick
            AddHandler _positionGrid.Sorted, AddressOf GridSorted

            ' Slots 0 to 9 are named directly. Slots 10 to 15 use OrdersStatusIndex (10, 11, 12)
            ' and OrdersExpirationIndex (13, 14, 15), so every one of the 16 slots is filled
            ' before the loop adds them.
            Dim columns As DataColumn() = New DataColumn(OrdersOrderIdIndex - 1) {}
            columns(0) = New DataColumn(_ID & _positionGrid.Name, GetType(String))
            columns(1) = New DataColumn(_CURRENCY & _positionGrid.Name, GetType(String))
            columns(2) = New DataColumn("amount" & _positionGrid.Name, GetType(Double))
            columns(3) = New DataColumn(_VWAP & _positionGrid.Name, GetType(Double))
            columns(4) = New DataColumn(_PROFITLOSS & _positionGrid.Name, GetType(String))
            columns(5) = New DataColumn(_UNREALIZEDTERM & _positionGrid.Name, GetType(String))
            columns(6) = New DataColumn(_MARGINREQUIREMENT & _positionGrid.Name, GetType(Double))
            columns(7) = New DataColumn(_ACCOUNT & _positionGrid.Name, GetType(String))
            columns(8) = New DataColumn(_CLOSEPOSITION & _positionGrid.Name, GetType(String))
            columns(9) = New DataColumn(_PROTECTPOSITION & _positionGrid.Name, GetType(String))
            columns(OrdersStatusIndex) = New DataColumn(_PROFITLOSSHOME & _positionGrid.Name, GetType(String))
            columns(OrdersStatusIndex + 1) = New DataColumn(_UNREALIZEDHOME & _positionGrid.Name, GetType(String))
            columns(OrdersStatusIndex + 2) = New DataColumn(_UNREALIZEDHOMEPIP & _positionGrid.Name, GetType(String))
            columns(OrdersExpirationIndex) = New DataColumn(_USER & _positionGrid.Name, GetType(String))
            columns(OrdersExpirationIndex + 1) = New DataColumn(_TAKEPROFITRATE & _positionGrid.Name, GetType(String))
            columns(OrdersExpirationIndex + 2) = New DataColumn(_STOPLOSSRATE & _positionGrid.Name, GetType(String))

            Dim dragColumnNames As List(Of String) = New List(Of String)()
            Dim groupColumns As List(Of HierarchicalGrid.GroupColumn) = New List(Of HierarchicalGrid.GroupColumn)()

            ' Every table column is also listed in dragColumnNames, in array order.
            For Each c As DataColumn In columns
                _positionTable.Columns.Add(c)
                dragColumnNames.Add(c.ColumnName)
            Next
            ' The amount column is given GroupTypeEnum.sum, so a grouped row carries the sum of
            ' its children's amounts.
            Dim amountGroupColumn As String = "amount" & _positionGrid.Name
            groupColumns.Add(New HierarchicalGrid.GroupColumn(amountGroupColumn, HierarchicalGrid.GroupTypeEnum.sum))

            ' The ID column is the key, so each position id can occur in the table only once.
            Dim pk As DataColumn() = {_positionTable.Columns(_ID & _positionGrid.Name)}
            _positionTable.PrimaryKey = pk
            ' The source is built from the DataSet that owns _positionTable, not from the table
            ' alone.
            Dim source As HierarchicalGrid.DataGridSource = New HierarchicalGrid.DataGridSource(_positionTable.DataSet, dragColumnNames, groupColumns)

            _positionGrid.DataSource = source
            HideFromContextMenu(positionGrid)
            InitializeColumnsDataBase(_positionGrid, Nothing)
            ' Read after InitializeColumnsDataBase, so it reflects the visibility that call leaves
            ' in place.
            _marginrequirementcolumnvisible = _positionGrid.Columns(_MARGINREQUIREMENT & _positionGrid.Name).Visible
            AddHandler _positionGrid.CellContextMenuStripNeeded, AddressOf position_CellContextMenuStripNeeded
        Catch ex As Exception
            ' Errors are logged with the stack trace and not rethrown, so a failed build leaves
            ' the grid only partly set up.
            logger.AddLine(logger.MessageType.LogError, "Exception in clsDisplayGridManager/BuildPositionDisplay: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
#End Region

#Region "Build Closed Positions"

    ''' <summary>
    ''' Supplies the column chooser menu only for column header cells (row -1). The top-left corner
    ''' cell is excluded because its column index is -1.
    ''' </summary>
    Private Sub closedPositionGrid_CellContextMenuStripNeeded(
        ByVal sender As Object, ByVal e As DataGridViewCellContextMenuStripNeededEventArgs)
        If e.RowIndex = -1 AndAlso e.ColumnIndex <> -1 Then
            e.ContextMenuStrip = _closedPositionGridContextMenu
        End If
    End Sub

    ''' <summary>
    ''' A column is always shown when requested. A hide request is dropped when AllColumnsInvisible
    ''' returns true for this grid and column.
    ''' </summary>
    Private Sub closedPositionGridContextMenu_Clicked(ByVal selected As Boolean, ByVal columnName As String)
        If (Not selected) AndAlso AllColumnsInvisible(_closedPositionGrid, columnName) Then
            Exit Sub
        End If
        _closedPositionGrid.Columns(columnName).Visible = selected
    End Sub

    ''' <summary>
    ''' Binds the closed-position grid through a DataView over _closedPositionTable. Unlike
    ''' BuildPositionDisplay, it has no guard against being called twice.
    ''' </summary>
    Public Sub BuildClosedPositionsDisplay(
        ByVal closedPositionGrid As NDataGridView, ByVal panel As NDockingPanel)
        _closedPositionGrid = closedPositionGrid
        _closedpositionpanel = panel
        HideFromContextMenu(_closedPositionGrid)

        AddHandler _closedPositionGrid.CellContextMenuStripNeeded, _
            AddressOf closedPositionGrid_CellContextMenuStripNeeded

        Dim colcount As Integer
        ' The upper bound is Count - 1, so the array has one slot per column already defined on
        ' the designer grid.
        colcount = closedPositionGrid.Columns.Count - 1
        Dim columns As DataColumn() = New DataColumn(colcount) {}
        columns(0) = New DataColumn(_ID & _closedPositionGrid.Name, GetType(String))
        columns(1) = New DataColumn(_CURRENCY & _closedPositionGrid.Name, GetType(String))
        columns(2) = New DataColumn(_PROFITLOSS & _closedPositionGrid.Name, GetType(String))
        ' A second profit/loss column with "Data" inserted between prefix and grid name, also
        ' typed as String.
        columns(3) = New DataColumn(_PROFITLOSS & "Data" & _closedPositionGrid.Name, GetType(String))
        columns(4) = New DataColumn(_PROFITLOSSHOME & _closedPositionGrid.Name, GetType(String))


        AddHandler _closedPositionGrid.Sorted, AddressOf GridSorted

        For Each c As DataColumn In columns
            _closedPositionTable.Columns.Add(c)
        Next

        ' The table is keyed on position id, so each closed position appears once.
        Dim pk(0) As DataColumn
        pk(0) = _closedPositionTable.Columns(_ID & _closedPositionGrid.Name)
        _closedPositionTable.PrimaryKey = pk
        Dim view As New DataView(_closedPositionTable)
        _closedPositionGrid.DataSource = view
        InitializeColumnsDataBase(_closedPositionGrid, Nothing)
        ' Called after the data source is bound, so the count reflects the bound table.
        ShowNumberOfClosedPositions()
    End Sub

#End Region

#Region "Build Summary"

    ''' <summary>
    ''' Same header-only menu rule as the other grids.
    ''' </summary>
    Private Sub summaryGrid_CellContextMenuStripNeeded(
        ByVal sender As Object, ByVal e As DataGridViewCellContextMenuStripNeededEventArgs)
        If e.RowIndex = -1 AndAlso e.ColumnIndex <> -1 Then
            e.ContextMenuStrip = _summaryGridContextMenu
        End If
    End Sub

    Private Sub summaryGridContextMenu_Clicked(ByVal selected As Boolean, ByVal columnName As String)
        If (Not selected) AndAlso AllColumnsInvisible(_summaryGrid, columnName) Then
            Exit Sub
        End If
        _summaryGrid.Columns(columnName).Visible = selected
    End Sub

    ''' <summary>
    ''' Sets which summary columns start visible, then binds the grid to _summaryTable with one row
    ''' per currency. Buy and sell figures sit side by side, with the close columns between them.
    ''' </summary>
    Public Sub BuildSummaryDisplay(
        ByVal summaryGrid As NDataGridView, ByVal summarypanel As NDockingPanel)
        Try
            _summaryGrid = summaryGrid
            ' The close columns are forced visible and the home-currency unrealized and realized
            ' columns hidden before the table is built.
            _summaryGrid.Columns("closeBuy" & _summaryGrid.Name).Visible = True
            _summaryGrid.Columns("closeSell" & _summaryGrid.Name).Visible = True
            _summaryGrid.Columns("buy" & _UNREALIZEDHOME & _summaryGrid.Name).Visible = False
            _summaryGrid.Columns("sell" & _UNREALIZEDHOME & _summaryGrid.Name).Visible = False
            _summaryGrid.Columns("buy" & _PROFITLOSSHOME & _summaryGrid.Name).Visible = False
            _summaryGrid.Columns("sell" & _PROFITLOSSHOME & _summaryGrid.Name).Visible = False
            HideFromContextMenu(_summaryGrid)

            AddHandler _summaryGrid.CellContextMenuStripNeeded, _
                AddressOf summaryGrid_CellContextMenuStripNeeded

            Dim colcount As Integer
            colcount = summaryGrid.Columns.Count - 1
            AddHandler _summaryGrid.CellContentClick, AddressOf summaryGrid_CellContentClick
            AddHandler _summaryGrid.Sorted, AddressOf GridSorted
            ' The 13 named slots run from 0 to 12 (OrdersStatusIndex is 10). The array length
            ' comes from the designer grid's column count.
            Dim columns As DataColumn() = New DataColumn(colcount) {}
            columns(0) = New DataColumn(_CURRENCY & _summaryGrid.Name, GetType(String))
            columns(1) = New DataColumn("buyamount" & _summaryGrid.Name, GetType(Double))
            columns(2) = New DataColumn("buy" & _VWAP & _summaryGrid.Name, GetType(Double))
            columns(3) = New DataColumn("buy" & _UNREALIZEDTERM & _summaryGrid.Name, GetType(String))
            columns(4) = New DataColumn("closeBuy" & _summaryGrid.Name, GetType(String))
            columns(5) = New DataColumn("closeSell" & _summaryGrid.Name, GetType(String))
            columns(6) = New DataColumn("sell" & _UNREALIZEDTERM & _summaryGrid.Name, GetType(String))
            columns(7) = New DataColumn("sell" & _VWAP & _summaryGrid.Name, GetType(Double))
            columns(8) = New DataColumn("sellamount" & _summaryGrid.Name, GetType(Double))
            columns(9) = New DataColumn("buy" & _PROFITLOSSHOME & _summaryGrid.Name, GetType(String))
            columns(OrdersStatusIndex) = New DataColumn("sell" & _PROFITLOSSHOME & _summaryGrid.Name, GetType(String))
            columns(OrdersStatusIndex + 1) = New DataColumn("buy" & _UNREALIZEDHOME & _summaryGrid.Name, GetType(String))
            columns(OrdersStatusIndex + 2) = New DataColumn("sell" & _UNREALIZEDHOME & _summaryGrid.Name, GetType(String))


            For Each c As DataColumn In columns
                _summaryTable.Columns.Add(c)
            Next

            Dim pk(0) As DataColumn
            ' The currency is the key, so the summary holds at most one row per currency.
            pk(0) = _summaryTable.Columns(_CURRENCY & _summaryGrid.Name)
            _summaryTable.PrimaryKey = pk
            Dim view As New DataView(_summaryTable)
            _summaryGrid.DataSource = view
            InitializeColumnsDataBase(_summaryGrid, Nothing)

        Catch ex As Exception
            logger.AddLine(logger.MessageType.LogError, ex.ToString)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Any commission type other than House is routed to the money-manager path.
    ''' </summary>
    Private Sub ReceivedCommissionUpdate(
        ByVal currency As String, ByVal tradeId As String, ByVal lastshares As Double,
        ByVal tradedate As Date, ByVal text As String,
        ByVal commtype As QuickFixEngineConstants.TempCommissionType)
        If commtype = QuickFixEngineConstants.TempCommissionType.House Then
            UpdateHouseCommission(tradeId, lastshares, tradedate)
        Else
            UpdateMoneyManagerCommission(tradeId, lastshares, tradedate)
        End If
    End Sub

    ''' <summary>
    ''' Finds the done-grid node whose ID cell equals id. If none exists yet, the amount is buffered
    ''' so AddDoneRow can apply it later. Otherwise the commission cell and the value-date cell are
    ''' written.
    ''' </summary>
    Private Sub UpdateHouseCommission(ByVal id As String, ByVal amount As Double, ByVal tradeDate As Date)
        Dim hierarchicalGridNode As HierarchicalGrid.HierarchicalGridNode = _
            GetNode(
                _doneGrid.Nodes, _doneGrid.Columns(_ID & _doneGrid.Name).Index, id, True)

        Dim houseCommissionColumn As DataGridViewColumn = _doneGrid.Columns("commission" & _doneGrid.Name)
        Dim commissiondate As DataGridViewColumn = _doneGrid.Columns(_VALUEDATE & _doneGrid.Name)
        If hierarchicalGridNode Is Nothing Then
            _houseCommissionBuffer.Add(id, amount)
        Else
            hierarchicalGridNode.Cells(houseCommissionColumn.Index).Value = amount
            ' The value-date column receives the commission's trade date converted to local time.
            hierarchicalGridNode.Cells(commissiondate.Index).Value = tradeDate.ToLocalTime()
        End If
    End Sub

    ''' <summary>
    ''' Works like UpdateHouseCommission for the commissionMM column. In addition, it recomputes the
    ''' parent node's commissionMM cell as the total over its children.
    ''' </summary>
    Private Sub UpdateMoneyManagerCommission(ByVal id As String, ByVal amount As Double, ByVal tradeDate As Date)
        Dim hierarchicalGridNode As HierarchicalGrid.HierarchicalGridNode = _
            GetNode(
                _doneGrid.Nodes, _doneGrid.Columns(_ID & _doneGrid.Name).Index, id, True)

        Dim moneyManagerCommissionColumn As DataGridViewColumn = _doneGrid.Columns("commissionMM" & _doneGrid.Name)
        Dim commissiondate As DataGridViewColumn = _doneGrid.Columns(_VALUEDATE & _doneGrid.Name)
        If hierarchicalGridNode Is Nothing Then
            _moneyManagerCommissionBuffer.Add(id, amount)
        Else
            hierarchicalGridNode.Cells(moneyManagerCommissionColumn.Index).Value = amount
            hierarchicalGridNode.Cells(commissiondate.Index).Value = tradeDate.ToLocalTime()
            ' The parent's cell is the sum over all sibling nodes. For example, children holding
            ' 2.5, an empty cell and 1.0 give the parent 3.5.
            hierarchicalGridNode.Parent.Cells(moneyManagerCommissionColumn.Index).Value = _
                RecalculateTotalCommission(hierarchicalGridNode.Parent)
        End If
    End Sub

    Private Function RecalculateTotalCommission(ByVal parentNode As HierarchicalGrid.HierarchicalGridNode) As Double
        Dim MoneyManagerCommissionColumn As DataGridViewColumn = _doneGrid.Columns("commissionMM" & _doneGrid.Name)
        ' Sums the commissionMM cells of the direct children only. Deeper descendants are not
        ' included.
        Return parentNode.Nodes.Sum(Function(node) GetCommissionVal(node, MoneyManagerCommissionColumn))
    End Function

    Private Shared Function GetCommissionVal(
        ByVal node As HierarchicalGrid.HierarchicalGridNode, ByVal commissionColumn As DataGridViewColumn) As Double
        Dim val = node.Cells(commissionColumn.Index).Value
        ' An empty or Nothing cell counts as 0, so children with no commission yet do not break
        ' the sum.
        If val Is Nothing OrElse val.ToString = String.Empty Then Return 0
        Return CDbl(node.Cells(commissionColumn.Index).Value)
    End Function

    ''' <summary>
    ''' Adds a trade to the done grid, as a top-level node when no node matches parentid, otherwise
    ''' as a child of that node. It then applies any commissions that arrived earlier, re-sorts the
    ''' grid and logs table errors.
    ''' </summary>
    Private Sub AddDoneRow(
      ByVal tradeId As String, ByVal currency As String, ByVal lastshares As Double,
      ByVal tradedate As Date, ByVal trader As String, Optional ByVal buysell As String = "",
      Optional ByVal vs As String = "", Optional ByVal amount As Decimal = 0,
      Optional ByVal rate As Double = 0, Optional ByVal tenor As String = "",
      Optional ByVal tradetime As Date = Nothing, Optional ByVal account As String = "",
      Optional ByVal parentid As String = "")

        Try
            ' A trade id already in the grid is ignored, so repeated execution reports do not
            ' create duplicate nodes.
            If GetNode(
               _doneGrid.Nodes, _doneGrid.Columns(_ID & _doneGrid.Name).Index, tradeId, True) IsNot Nothing Then
                Exit Sub
            End If
            Dim parentNode As HierarchicalGrid.HierarchicalGridNode = _
                    GetNode(
                        _doneGrid.Nodes, _doneGrid.Columns(_ID & _doneGrid.Name).Index, parentid, False)
            ' With no matching parent, a new top-level node is created. Its ID cell is then set
            ' explicitly to tradeId and its userId cell to the trader.
            If parentNode Is Nothing Then
                Dim myNode As HierarchicalGrid.HierarchicalGridNode = _
                    _doneGrid.Nodes.Add(parentid, buysell, currency, vs, amount, rate, tenor, tradedate.ToLocalTime, tradetime, account, 0)
                myNode.Cells(_ID & _doneGrid.Name).Value = tradeId
                myNode.Cells("userId" & _doneGrid.Name).Value = trader
            Else
                ' A child node takes tradeId, lastshares and the trader as positional values.
                parentNode.Nodes.Add(tradeId, buysell, currency, vs, amount, rate, tenor, tradedate.ToLocalTime, tradetime, account, lastshares, "", trader)
            End If

            ' Must run after the node is added. GetNode in the commission updaters can only find
            ' the trade once it is in the grid.
            UpdateCommissionFromBuffers(tradeId, currency, tradedate)
            SortGrid(_doneGrid)
            LogTableErrors(_doneTable)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.LogError, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Replays buffered commissions for a trade and removes them. The money-manager amount is
    ''' applied first, then the house amount. Both use the trade date passed in, because the buffers
    ''' keep only the amount.
    ''' </summary>
    Private Sub UpdateCommissionFromBuffers(ByVal tradeId As String, ByVal currency As String, ByVal tradedate As Date)
        If _moneyManagerCommissionBuffer.ContainsKey(tradeId) Then
            ReceivedCommissionUpdate(
                currency, tradeId, _moneyManagerCommissionBuffer(tradeId), tradedate, String.Empty,
                TempCommissionType.MoneyManager)
            _moneyManagerCommissionBuffer.Remove(tradeId)
        End If
        If _houseCommissionBuffer.ContainsKey(tradeId) Then
            ReceivedCommissionUpdate(
                currency, tradeId, _houseCommissionBuffer(tradeId), tradedate, String.Empty,
                TempCommissionType.House)
            _houseCommissionBuffer.Remove(tradeId)
        End If
    End Sub


    Public Sub RemoveInstrumentInfo(ByVal currency As String)
        ' Rows.Find looks up _instrumentTable's primary key. An unknown currency leaves the table
        ' unchanged.
        Dim row As DataRow = _instrumentTable.Rows.Find(currency)
        If Not row Is Nothing Then _instrumentTable.Rows.Remove(row)
    End Sub


    ''' <summary>
    ''' Picks the pattern by magnitude, so positive values below 10000 show five significant digits
    ''' with an optional sixth. For example, 1.2345 gives "1.2345" and 1.234567 gives "1.23457". 5.5
    ''' gives "05.500", 123.4 gives "123.40" and 1234.5 gives "1234.5". Any negative value hits the
    ''' first case, so -150.5 gives "-150.50000".
    ''' </summary>
    Private Shared Function FormatToFiveDigits(ByVal val As Double) As String
        Select Case val
            Case Is < 0
                Return val.ToString("0.00000#")
            Case Is < 10
                Return val.ToString("0.0000#")
            Case Is < 100
                Return val.ToString("00.000#")
            Case Is < 1000
                Return val.ToString("000.00#")
            Case Is < 10000
                Return val.ToString("0000.0#")
            Case Else
                Return val.ToString()
        End Select
    End Function

#Region "Build leverage display"

    ''' <summary>
    ''' Header-only menu rule, as for the closed-position and summary grids.
    ''' </summary>
    Private Sub leverageGrid_CellContextMenuStripNeeded _
        (ByVal sender As Object, ByVal e As DataGridViewCellContextMenuStripNeededEventArgs)
        If e.RowIndex = -1 AndAlso e.ColumnIndex <> -1 Then
            e.ContextMenuStrip = _leverageGridContextMenu
        End If
    End Sub

    Private Sub leverageGridContextMenu_Clicked(ByVal selected As Boolean, ByVal columnName As String)
        If (Not selected) AndAlso AllColumnsInvisible(_leverageGrid, columnName) Then
            Exit Sub
        End If
        _leverageGrid.Columns(columnName).Visible = selected
    End Sub

    ''' <summary>
    ''' Hides designer grid columns 2 and 3, then creates a new marginTable on every call and binds
    ''' the grid to a DataView over it. Any earlier table is replaced, so UpdateLeverageTable must
    ''' be run again to refill it.
    ''' </summary>
    Public Sub BuildLeverageDisplay(ByRef margingrid As NDataGridView)
        _leverageGrid = margingrid
        margingrid.Columns(2).Visible = False
        margingrid.Columns(3).Visible = False

        HideFromContextMenu(_leverageGrid)
        AddHandler _leverageGrid.CellContextMenuStripNeeded, AddressOf leverageGrid_CellContextMenuStripNeeded

        Dim maxcols As Integer = MAX_AVAILABLEMARGIN_COLUMNS
        Dim i As Integer
        Dim column(4) As DataColumn
        _availableMarginTable = New DataTable("marginTable")
        column(0) = New DataColumn("ccy", GetType(String))
        column(1) = New DataColumn("marginratio", GetType(String))
        column(2) = New DataColumn("aft", GetType(String))
        column(3) = New DataColumn("buyingpower", GetType(String))


        ' pk2 holds the ccy column in its first slot.
        Dim pk2(1) As DataColumn
        pk2(0) = column(0)

        ' Only the four created columns (0 to 3) are added, so the fifth array slot stays empty.
        For i = 0 To maxcols - 1
            _availableMarginTable.Columns.Add(column(i))
        Next i
        _availableMarginTable.PrimaryKey = pk2

        Dim view As New DataView(_availableMarginTable)

        margingrid.DataSource = view
    End Sub

    ''' <summary>
    ''' Upserts one account row for the client's userID, with money values formatted for the
    ''' client's home currency. Column names use the fixed "MMA" suffix rather than a grid Name. The
    ''' margin column gets PercentMarginUsed unformatted.
    ''' </summary>
    Public Sub UpdateAccountDisplay(ByVal user As Client)

        Dim numberFormatter As String = GetFormatterForCurrency(user.PositionTracker.HomeCurrency)
        ' When the user already has a row, that live row is edited in place. Otherwise a detached
        ' new row only collects the values.
        Dim row As DataRow = _accountTable.Rows.Find(user.Session.userID)
        Dim accountRow As DataRow
        If Not row Is Nothing Then
            accountRow = row
        Else
            accountRow = _accountTable.NewRow
        End If

        accountRow(_ACCOUNT & "MMA") = user.Session.userID
        accountRow(_CURRENCY & "MMA") = user.PositionTracker.HomeCurrency
        accountRow(_CASH & "MMA") = Format(user.PositionTracker.AccountBalance, numberFormatter)
        accountRow("equityMMA") = Format(user.PositionTracker.AccountValue, numberFormatter)
        accountRow(_UNREALIZEDHOME & "MMA") = Format(user.PositionTracker.UnrealizedPLHome(), numberFormatter)
        accountRow(_PROFITLOSSHOME & "MMA") = Format(user.PositionTracker.TotalRealizedInHome(), numberFormatter)
        accountRow(_USEDMARGIN & "MMA") = Format(user.UsedForMargin, numberFormatter)
        accountRow(_AVAILABLETOTRADE & "MMA") = Format(user.AvailableForTrading, numberFormatter)
        accountRow(_MARGIN & "MMA") = user.PercentMarginUsed()

        _accountTable.BeginLoadData()
        ' LoadDataRow matches on the table's primary key. It updates the existing row or adds a
        ' new one, and with True it accepts the changes. A first call for a user therefore adds
        ' the row, and later calls overwrite it.
        _accountTable.LoadDataRow(accountRow.ItemArray, True)
        _accountTable.EndLoadData()

    End Sub

    ''' <summary>
    ''' CellFormatting fires per cell, so the whole row's style is reapplied once for each cell that
    ''' is painted.
    ''' </summary>
    Private Sub account_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
        If e.RowIndex >= 0 Then
            FormatAccountGrid(_accountgrid.Rows(e.RowIndex))
        End If
    End Sub

    Private Sub FormatAccountGrid(ByVal row As DataGridViewRow)
        Try
            Dim accountid As String = CStr(row.Cells(_ACCOUNT & "MMA").Value)
            UpdateAccountRowStyle(row, accountid)
        Catch ex As Exception
        End Try
    End Sub

#Region "update market grid and leverage table"

    ''' <summary>
    ''' Rebuilds the leverage rows first, then refreshes every position of the given client in the
    ''' position display.
    ''' </summary>
    Public Sub UpdateMarginTables(ByVal cl As Client)

        UpdateLeverageTable(False)
        For Each pos As positionItem In cl.PositionTracker.Positions.Values()
            UpdatePositionsDisplay(pos, cl)
        Next

    End Sub

#End Region

#End Region

#End Region

    ''' <summary>
    ''' When called off the UI thread, it re-invokes itself synchronously on DelegateForm and
    ''' returns. All table work therefore runs on the UI thread.
    ''' </summary>
    Public Sub UpdateLeverageTable(Optional ByVal cleartable As Boolean = False)
        If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New UpdateLeverageTableDelegate(AddressOf UpdateLeverageTable)
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {cleartable})
            Exit Sub
        End If

        Dim leverage As Double
        Dim currency As String
        Dim row As DataRow

        ' With cleartable True, existing rows are cleared. If BuildLeverageDisplay has not yet
        ' created the table, the method does nothing.
        If cleartable OrElse _availableMarginTable Is Nothing Then
            If _availableMarginTable IsNot Nothing Then
                _availableMarginTable.Clear()
            End If
            Exit Sub
        End If

        ' Reads ratios from the active client's tracker, not from a client passed in by the
        ' caller.
        Dim positiontraker As PositionTracker = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker
        For Each pair As KeyValuePair(Of String, Double) In positiontraker.MarginRatios
            row = _availableMarginTable.NewRow
            currency = pair.Key
            leverage = pair.Value

            _availableMarginTable.BeginLoadData()
            row(0) = currency
            ' Math.Round uses banker's rounding. A ratio of 99.6 shows as "100:1" and 2.5 as
            ' "2:1".
            row(1) = CStr(Math.Round(leverage)) & ":1"
            ' Only ccy and marginratio are filled. The row is loaded through LoadDataRow, which
            ' matches on the table's key when one is set, and its changes are accepted.
            _availableMarginTable.LoadDataRow(row.ItemArray, True)
            _availableMarginTable.EndLoadData()
        Next

    End Sub
#End Region

End Class
