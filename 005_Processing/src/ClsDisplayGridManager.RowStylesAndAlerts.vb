Imports System.ComponentModel
Imports Nevron.UI.WinForm.Controls
Imports Processing.Grids.Formatters
Imports Utilities
Imports Processing.Grids

Partial Public Class ClsDisplayGridManager
    Implements Views.IPresenter

    ''' <summary>
    ''' Bolds the key columns of the account row whose user equals the MoneyManagerClient session's
    ''' userID, then colours three money columns in every row by sign. A value of exactly zero
    ''' counts as a gain, so 0 gets the positive colour. Each figure is read with CDec from the cell
    ''' value, so a blank or non-numeric cell throws here.
    ''' </summary>
    Private Sub UpdateAccountRowStyle(ByVal row As DataGridViewRow, ByVal user As String)

        Dim mma As String = ClsGlobalConfig.ClientManager.MoneyManagerClient.Session.userID
        If user = mma Then
            'Make the trading account row bold
            Dim boldFont As New Drawing.Font(FontFamily.GenericSansSerif, 8, FontStyle.Bold, GraphicsUnit.Point)
            row.Cells(Utils._ACCOUNT & "MMA").Style.Font = boldFont
            row.Cells(_CURRENCY & "MMA").Style.Font = boldFont
            row.Cells(_CASH & "MMA").Style.Font = boldFont
            row.Cells("equityMMA").Style.Font = boldFont
            row.Cells(_UNREALIZEDHOME & "MMA").Style.Font = boldFont
            row.Cells(_PROFITLOSSHOME & "MMA").Style.Font = boldFont
            row.Cells(_USEDMARGIN & "MMA").Style.Font = boldFont
            row.Cells(_AVAILABLETOTRADE & "MMA").Style.Font = boldFont
            row.Cells(_MARGIN & "MMA").Style.Font = boldFont
        End If

        'Color Available To Trade
        Dim availableToTrade As Decimal
        availableToTrade = CDec(row.Cells(_AVAILABLETOTRADE & "MMA").Value)
        ' SelectionForeColor is set along with ForeColor so the gain or loss colour stays visible
        ' while the row is selected; the same pairing is used throughout this class.
        If availableToTrade >= 0 Then
            row.Cells(_AVAILABLETOTRADE & "MMA").Style.ForeColor = _positiveProfitBlotterColor
            row.Cells(_AVAILABLETOTRADE & "MMA").Style.SelectionForeColor = _positiveProfitBlotterColor
        Else
            row.Cells(_AVAILABLETOTRADE & "MMA").Style.ForeColor = _negativeProfitBlotterColor
            row.Cells(_AVAILABLETOTRADE & "MMA").Style.SelectionForeColor = _negativeProfitBlotterColor
        End If

        ' Color TotalProfitLossHome
        Dim totalProfitLossHome As Decimal
        totalProfitLossHome = CDec(row.Cells(_PROFITLOSSHOME & "MMA").Value)
        If totalProfitLossHome >= 0 Then
            row.Cells(_PROFITLOSSHOME & "MMA").Style.ForeColor = _positiveProfitBlotterColor
            row.Cells(_PROFITLOSSHOME & "MMA").Style.SelectionForeColor = _positiveProfitBlotterColor
        Else
            row.Cells(_PROFITLOSSHOME & "MMA").Style.ForeColor = _negativeProfitBlotterColor
            row.Cells(_PROFITLOSSHOME & "MMA").Style.SelectionForeColor = _negativeProfitBlotterColor
        End If

        ' Color UnrealizedHome
        Dim unrealizedHome As Decimal
        unrealizedHome = CDec(row.Cells(_UNREALIZEDHOME & "MMA").Value)
        If unrealizedHome >= 0 Then
            row.Cells(_UNREALIZEDHOME & "MMA").Style.ForeColor = _positiveProfitBlotterColor
            row.Cells(_UNREALIZEDHOME & "MMA").Style.SelectionForeColor = _positiveProfitBlotterColor
        Else
            row.Cells(_UNREALIZEDHOME & "MMA").Style.ForeColor = _negativeProfitBlotterColor
            row.Cells(_UNREALIZEDHOME & "MMA").Style.SelectionForeColor = _negativeProfitBlotterColor
        End If
    End Sub

    ''' <summary>
    ''' Restyles every row of the position grid by running the cell-level formatters over every
    ''' cell, for example after the colours or data change.
    ''' </summary>
    Public Sub UpdatePositionRowStyle()
        For Each r As DataGridViewRow In _positionGrid.Rows
            UpdatePositionRowStyle(r)
        Next
    End Sub

    Private Sub UpdatePositionRowStyle(ByVal row As DataGridViewRow)
        For Each cell As DataGridViewCell In row.Cells
            UpdatePositionCellStyle(cell)
        Next
    End Sub

    ''' <summary>
    ''' Overload used from the CellFormatting handler, which only knows grid coordinates; it
    ''' resolves the cell and then defers to the cell-based overload.
    ''' </summary>
    Private Sub UpdatePositionCellStyle(rowIndex As Integer, columnIndex As Integer)
        Dim r As DataGridViewRow = _positionGrid.Rows(rowIndex)
        Dim c As DataGridViewCell = r.Cells(columnIndex)
        Me.UpdatePositionCellStyle(c)
    End Sub

    ''' <summary>
    ''' Rows whose amount cell is empty text are left unstyled. Otherwise the factory returns every
    ''' formatter whose output depends on this cell, so changing one cell can also refresh related
    ''' cells in the row. Nothing entries in that list are skipped.
    ''' </summary>
    Private Sub UpdatePositionCellStyle(ByRef cell As DataGridViewCell)
        If cell.OwningRow.Cells("amount" & _positionGrid.Name).Value.ToString = String.Empty Then Return

        Dim formatters As List(Of CellFormatter) = PositionGridCellFormatterFactory.GetDependentFormattersForCell(cell)
        For Each f As CellFormatter In formatters
            If f IsNot Nothing Then
                f.UpdateFormatting()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks if all positions are flat
    ''' </summary>
    ''' <param name="parentNode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsPositionFlat(ByVal parentNode As HierarchicalGrid.HierarchicalGridNode) As Boolean
        ' Scans only the direct child nodes. The first child with a non-zero amount makes the
        ' result False, and a parent with no children counts as flat. The amount is parsed with
        ' CLng from its text, so a blank amount throws.
        For Each n As HierarchicalGrid.HierarchicalGridNode In parentNode.Nodes
            If (CLng(n.Cells(_positionGrid.Columns("amount" & _positionGrid.Name).Index).Value.ToString) <> 0) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Enables or disables the close button on one position node and, for position updates only,
    ''' the protect button too. Nothing changes when positionId is null or empty, or when no node
    ''' matches.
    ''' </summary>
    Public Sub EnablePositionGridButtons(ByVal enabled As Boolean, ByVal ccyPair As String, ByVal positionId As String, ByVal userId As String,
                                         ByVal isPositionUpdate As Boolean)
        Try
            If Not String.IsNullOrEmpty(positionId) Then
                ' The lookup key depends on the mode. Simulation looks nodes up by position id,
                ' and other modes use the currency pair or the user id according to the current
                ' grouping. For example, grouping by currency pair outside simulation looks up
                ' ccyPair. The key is matched against the ID column.
                Dim key As String = IIf(ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = Utilities.TradingMode.Simulation,
                             positionId, IIf(_PositionGroupBy = PositionGroupBy.CurrencyPair, ccyPair, userId)).ToString
                Dim node As HierarchicalGrid.HierarchicalGridNode = GetNode(_positionGrid.Nodes,
                    _positionGrid.Columns(_ID & _positionGrid.Name).Index, key, False)
                If node IsNot Nothing Then
                    Dim b As DataGridViewDisableButtonCell = node.Cells(_CLOSEPOSITION & _positionGrid.Name)
                    b.Enabled = enabled
                    If (isPositionUpdate) Then
                        Dim p As DataGridViewDisableButtonCell = node.Cells(_PROTECTPOSITION & _positionGrid.Name)
                        p.Enabled = enabled
                    End If
                End If
            End If
        Catch ex As Exception
            ' Failures are logged and swallowed, so a missing button column or a cell of another
            ' type never reaches the caller.
            Foundation.logger.AddLine(Foundation.logger.MessageType.LogException, ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Shades one summary row. Buy and sell amounts pick the amount colours and the state of the
    ''' close buttons, the currency picks the VWAP format, and six profit columns are coloured by
    ''' sign. themechange also repaints the close buttons in the current palette.
    ''' </summary>
    Private Sub UpdateSummaryRowStyle(ByVal row As DataGridViewRow, Optional themechange As Boolean = False)
        Try
            ' CLng rounds a fractional amount, so 0.4 becomes 0 and disables the matching close
            ' button.
            Dim buyAmount As Long = CLng(row.Cells("buyamount" & _summaryGrid.Name).Value)
            Dim sellAmount As Long = CLng(row.Cells("sellamount" & _summaryGrid.Name).Value)
            Dim ccy As String = row.Cells(_CURRENCY & _summaryGrid.Name).Value
            ShadeSummaryAmountColumn(row, "buy", buyAmount)
            ShadeSummaryAmountColumn(row, "sell", sellAmount)
            ShadeSummaryVwapColumn(row, "buy", ccy)
            ShadeSummaryVwapColumn(row, "sell", ccy)

            ShadeSummaryUnrealizedColumn(row, "buy" & _UNREALIZEDTERM)
            ShadeSummaryUnrealizedColumn(row, "sell" & _UNREALIZEDTERM)
            ShadeSummaryUnrealizedColumn(row, "buy" & _PROFITLOSSHOME)
            ShadeSummaryUnrealizedColumn(row, "sell" & _PROFITLOSSHOME)
            ShadeSummaryUnrealizedColumn(row, "buy" & _UNREALIZEDHOME)
            ShadeSummaryUnrealizedColumn(row, "sell" & _UNREALIZEDHOME)

            ShadeSummaryButtonColumn(row, "closeBuy", themechange, buyAmount)
            ShadeSummaryButtonColumn(row, "closeSell", themechange, sellAmount)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Long amounts get the long colour, short amounts the short colour, and zero gets flatColor.
    ''' flatColor is never assigned, so it stays the default Color.Empty.
    ''' </summary>
    Private Sub ShadeSummaryAmountColumn(ByVal row As DataGridViewRow, ByVal columnName As String,
                                         ByVal amount As Double)
        Dim flatColor As Drawing.Color
        If (amount > 0) Then
            row.Cells(columnName & "amount" & _summaryGrid.Name).Style.ForeColor = _longPositionBlotterColor
            row.Cells(columnName & "amount" & _summaryGrid.Name).Style.SelectionForeColor = _longPositionBlotterColor
        ElseIf (amount < 0) Then
            row.Cells(columnName & "amount" & _summaryGrid.Name).Style.ForeColor = _shortPositionBlotterColor
            row.Cells(columnName & "amount" & _summaryGrid.Name).Style.SelectionForeColor = _shortPositionBlotterColor
        Else
            row.Cells(columnName & "amount" & _summaryGrid.Name).Style.ForeColor = flatColor
            row.Cells(columnName & "amount" & _summaryGrid.Name).Style.SelectionForeColor = flatColor
        End If
    End Sub

    Private Sub ShadeSummaryVwapColumn(ByVal row As DataGridViewRow, ByVal columnName As String, ByVal ccy As String)
        ' Only the display format changes; the stored VWAP value is untouched.
        row.Cells(columnName & _VWAP & _summaryGrid.Name).Style.Format = ClsGlobalConfig.GetFormatString(ccy, 8)
    End Sub

    ''' <summary>
    ''' The sign is judged from the cell's text rather than a number: "-12.50" gets the loss colour,
    ''' while "0.00" or "12.50" gets the gain colour. A Nothing cell value makes Contains throw, and
    ''' the caller's catch then swallows it.
    ''' </summary>
    Private Sub ShadeSummaryUnrealizedColumn(ByVal row As DataGridViewRow, ByVal columnName As String)
        Dim unrealized As String = row.Cells(columnName & _summaryGrid.Name).Value
        If Not unrealized.Contains("-") Then
            row.Cells(columnName & _summaryGrid.Name).Style.ForeColor = _positiveProfitBlotterColor
            row.Cells(columnName & _summaryGrid.Name).Style.SelectionForeColor = _positiveProfitBlotterColor
        Else
            row.Cells(columnName & _summaryGrid.Name).Style.ForeColor = _negativeProfitBlotterColor
            row.Cells(columnName & _summaryGrid.Name).Style.SelectionForeColor = _negativeProfitBlotterColor
        End If
    End Sub

    Private Sub ShadeSummaryButtonColumn(ByVal row As DataGridViewRow, ByVal columnName As String,
                                         ByVal themechange As Boolean, ByVal amount As Long)
        ' The cell must be a DataGridViewDisableButtonCell, or the cast throws.
        Dim cell As DataGridViewDisableButtonCell = row.Cells(columnName & _summaryGrid.Name)
        If themechange Then
            cell.Style.BackColor = WhiteLabelSupport.Palette.ControlLight
            cell.Style.ForeColor = WhiteLabelSupport.Palette.ControlText
        End If
        ' A close button is usable only while its side has a non-zero amount. Enabled is written
        ' only when it actually changes.
        If amount = 0 Then
            If cell.Enabled Then
                cell.Enabled = False
            End If
        Else
            If cell.Enabled = False Then
                cell.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The ID column of both the open and the closed position grids is shown only in simulation
    ''' mode and hidden in every other mode.
    ''' </summary>
    Public Sub SetTradingMode(ByVal mode As Utilities.TradingMode)
        ' set ID column invisible depending on the trade mode
        Dim visible As Boolean
        Select Case mode

            Case Utilities.TradingMode.Simulation
                visible = True
            Case Else
                visible = False
        End Select

        _closedPositionGrid.Columns(_ID & _closedPositionGrid.Name).Visible = visible
        _positionGrid.Columns(_ID & _positionGrid.Name).Visible = visible
    End Sub

    ''' <summary>
    ''' A right click over a row remembers that row's alert for the context menu, shows the menu
    ''' with its row-specific items, and selects only that row. A right click over headers or empty
    ''' space gives a row index of -1 and shows the menu with the row items turned off.
    ''' </summary>
    Private Sub _alertGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _alertGrid.MouseDown
        Dim dg As NDataGridView = CType(sender, NDataGridView)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim currentMouseOverRow As Integer = dg.HitTest(e.X, e.Y).RowIndex
            If currentMouseOverRow >= 0 Then
                ' Column 4 of the alert grid holds the Alert object itself; the other columns hold
                ' its display text.
                _alertToModify = CType(_alertGrid.Rows(currentMouseOverRow).Cells(4).Value, Alert)
                SetAlertContextMenuItems(True)
                Dim p As New System.Drawing.Point()
                p.X = e.X
                p.Y = e.Y
                _cmsAlerts.Show(_alertGrid, p)
                _alertGrid.ClearSelection()
                _alertGrid.Rows(currentMouseOverRow).Selected = True
            Else
                Dim p As New System.Drawing.Point()
                p.X = e.X
                p.Y = e.Y
                SetAlertContextMenuItems(False)
                _cmsAlerts.Show(_alertGrid, p)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Column 3 is the enabled check box. A click toggles the alert: an active one is rebuilt as
    ''' disabled, and any other status is rebuilt as enabled. AddAlert handles the subscription and
    ''' the counts.
    ''' </summary>
    Private Sub AlertCheckBoxClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _alertGrid.CellContentClick

        Dim colIndex As Integer = e.ColumnIndex
        Dim rowIndex As Integer = e.RowIndex
        If colIndex = 3 AndAlso e.RowIndex >= 0 Then
            Dim a As Alert = CType(_alertGrid.Rows(rowIndex).Cells(4).Value, Alert)
            If a.Status = Alert.StatusType.Active Then
                AddAlert(a, False)
            Else
                AddAlert(a, True)
            End If

        End If

    End Sub

    Public Sub ShowNumberOfClosedPositions()
        ' Calls from another thread are marshalled synchronously onto DelegateForm's UI thread by
        ' invoking this same method again. The panel is only updated on that thread.
        If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New ShowNumClosedPositionsDelegate(AddressOf Me.ShowNumberOfClosedPositions)
            ClsGlobalConfig.DelegateForm.Invoke(d)

        Else
            If Not _closedpositionpanel Is Nothing Then
                Dim clsCnt As Integer = _closedPositionGrid.RowCount
                _closedpositionpanel.Text = My.Resources.Resources.closedpositions & " (" & clsCnt & ")"
            End If
        End If
    End Sub
    Public Sub ShowNumberOfPositions()
        If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New ShowNumPositionsDelegate(AddressOf Me.ShowNumberOfPositions)
            ClsGlobalConfig.DelegateForm.Invoke(d)

        Else
            If Not _positionsPanel Is Nothing Then
                ' Shows zero positions when no active client exists; otherwise the text is
                ' replaced by the client's own position count.
                _positionsPanel.Text = My.Resources.Resources.position & "(0)"
                If Not ClsGlobalConfig.ClientManager.ActiveClient Is Nothing Then
                    Dim posCnt As Integer = ClsGlobalConfig.ClientManager.ActiveClient.NumberOfPositions()
                    _positionsPanel.Text = My.Resources.Resources.position & " (" & posCnt & ")"
                End If

            End If

        End If
    End Sub
    ''' <summary>
    ''' Opens the alert form for the clicked row. Header clicks are ignored, and so are clicks in
    ''' the check-box column 3, so toggling an alert does not also open its editor.
    ''' </summary>
    Private Sub AlertGridClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim dg As NDataGridView = CType(sender, NDataGridView)
        Dim colIndex As Integer = e.ColumnIndex
        Dim rowIndex As Integer = e.RowIndex
        If rowIndex < 0 Then Return
        Dim value As String = dg.Item(colIndex, rowIndex).Value.ToString()
        If rowIndex > -1 AndAlso colIndex <> 3 Then
            _alertToModify = CType(dg.Item(4, rowIndex).Value, Alert)
            ClsGlobalConfig.AlertManager.ShowAlertForm(CType(dg.Item(4, rowIndex).Value, Alert))
        End If

    End Sub

    ''' <summary>
    ''' Writes or rewrites the alert's row and reconciles its price subscription and the
    ''' per-currency alert count against the requested state. The old a.Status must be compared
    ''' before it is overwritten at the end. Enabling a disabled alert subscribes and adds one to
    ''' the count, and disabling a non-disabled alert unsubscribes and subtracts one. Enabling an
    ''' alert that is already active changes neither; it only refreshes the row.
    ''' </summary>
    Public Sub AddAlert(ByVal a As Alert, ByVal enabled As Boolean)
        Dim row As DataRow
        row = _alertTable.NewRow()
        Dim s As String
        Dim newStatus As Alert.StatusType = Alert.StatusType.Disabled

        If enabled Then
            newStatus = Alert.StatusType.Active
        End If

        If enabled AndAlso a.Status = Alert.StatusType.Disabled Then
            ClsGlobalConfig.InstrumentModelManager.Subscribe(a.Currency, Nothing)
            AddRemoveAlertReference(a)

        ElseIf Not (enabled) AndAlso a.Status <> Alert.StatusType.Disabled Then
            ClsGlobalConfig.InstrumentModelManager.UnSubscribe(a.Currency, Nothing)
            AddRemoveAlertReference(a, False)
        End If
        _alertTable.BeginLoadData()

        s = a.Name

        ' Columns in order: name, currency, readable condition, enabled flag as the text "True" or
        ' "False", and the Alert object. NumberOfActiveAlerts and the grid handlers rely on this
        ' order.
        row(0) = s
        row(1) = a.Currency
        If a.BuySell = "BUY" Then
            s = My.Resources.Resources.buy
        Else
            s = My.Resources.Resources.sell
        End If

        ' For example, a BUY alert with operator ">" at 1.25 shows as the localized buy word
        ' followed by "> 1.25".
        s = s & " " & a.Op & " " & a.AlertAtValue
        row(2) = s
        If enabled Then
            row(3) = "True"
        Else
            row(3) = "False"
        End If
        row(4) = a

        ' LoadDataRow with acceptChanges True replaces the row with the same primary-key value, if
        ' the table has a key, and otherwise appends a new row.
        _alertTable.LoadDataRow(row.ItemArray, True)
        _alertTable.EndLoadData()
        a.Status = newStatus
        _alertGrid.Columns(0).Visible = False
        _alertPanel.Text = My.Resources.Resources.alerts

        ShowNumberOfAlerts()


    End Sub

    ''' <summary>
    ''' The panel title carries a count only when at least one row is enabled; otherwise it shows
    ''' the bare title.
    ''' </summary>
    Private Sub ShowNumberOfAlerts()
        Dim cnt As Integer = NumberOfActiveAlerts()
        _alertPanel.Text = My.Resources.Resources.alerts
        If cnt > 0 Then
            _alertPanel.Text = My.Resources.Resources.alerts & " (" & cnt & ")"
        End If
    End Sub

    ''' <summary>
    ''' _activeAlerts maps a currency to the number of enabled alerts on it. The first add stores 1,
    ''' later adds increment the count, and a remove only decrements a currency that already has an
    ''' entry.
    ''' </summary>
    Private Sub AddRemoveAlertReference(ByVal a As Alert, Optional ByVal add As Boolean = True)
        Dim currency As String = a.Currency
        If add Then
            If _activeAlerts(currency) Is Nothing Then
                _activeAlerts(currency) = 1
            Else
                _activeAlerts(currency) = CInt(_activeAlerts(currency)) + 1
            End If
        Else

            If _activeAlerts(currency) IsNot Nothing Then
                _activeAlerts(currency) = CInt(_activeAlerts(currency)) - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts rows whose enabled column holds the text "True". The function's implicit return
    ''' variable starts at 0, so an empty table returns 0.
    ''' </summary>
    Private Function NumberOfActiveAlerts() As Integer
        Dim alertRow As DataRow
        For Each alertRow In _alertTable.Rows
            If CStr(alertRow(3)) = "True" Then
                NumberOfActiveAlerts = NumberOfActiveAlerts + 1
            End If
        Next alertRow
    End Function

    Public Sub DeleteAlert()
        ' Single quotes in the name are doubled to escape them inside the DataTable.Select filter;
        ' a name like O'Neil becomes 'O''Neil'. Only the first matching row is removed.
        Dim selstr = _NAME & "Alert = '" & Replace(_alertToModify.Name, "'", "''") & "'"
        Dim currentRows() As DataRow = _alertTable.Select(selstr)
        If currentRows.Length > 0 Then
            Dim isenabled As Boolean = currentRows(0)("enabledAlert")
            _alertTable.Rows.Remove(currentRows(0))
            ' The subscription and the count are undone only when the removed row was enabled,
            ' mirroring what AddAlert did when the alert was enabled.
            If isenabled Then
                ClsGlobalConfig.InstrumentModelManager.UnSubscribe(_alertToModify.Currency, Nothing)
                AddRemoveAlertReference(_alertToModify, False)
            End If

        End If

        ShowNumberOfAlerts()
    End Sub


    ''' <summary>
    ''' The clicked item's text decides the action. The create-alert entry opens the alert form for
    ''' the selected currency, and any other entry is taken as a currency and charted against
    ''' _selectedCurrency.
    ''' </summary>
    Private Sub ContextMenuClickedInstruments(ByVal sender As Object, ByVal args As ToolStripItemClickedEventArgs)
        Dim tradecurrency As String = args.ClickedItem.Text
        Dim whatclick As String = args.ClickedItem.Text
        Select Case whatclick
            Case My.Resources.Resources.createalert

                ClsGlobalConfig.AlertManager.ShowAlertForm(_selectedCurrency)
                Exit Select

            Case Else

                ClsGlobalConfig.TradeDisplayManager.DrawChart(_selectedCurrency, tradecurrency, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Items are matched by their localized text. Modify, delete, enable and disable all act on the
    ''' alert remembered by the last right click or row click.
    ''' </summary>
    Private Sub ContextMenuClickedAlerts(ByVal sender As Object, ByVal args As ToolStripItemClickedEventArgs)
        Dim whatclick As String = args.ClickedItem.Text
        Select Case whatclick
            Case My.Resources.Resources.createalert

                ClsGlobalConfig.AlertManager.ShowAlertForm(CType(Nothing, Alert))
            Case My.Resources.Resources.modifyalert

                ClsGlobalConfig.AlertManager.ShowAlertForm(_alertToModify)
            Case My.Resources.Resources.deletealert

                ClsGlobalConfig.AlertManager.DeleteAlert(_alertToModify)
            Case My.Resources.Resources.enablealert

                AddAlert(_alertToModify, True)
            Case My.Resources.Resources.disablealert
                AddAlert(_alertToModify, False)
                _alertToModify.Status = Alert.StatusType.Disabled

        End Select
    End Sub

    ' NEWS / RSS FEED
    Private Sub rssGrid_CellContextMenuStripNeeded(ByVal sender As Object,
                 ByVal e As System.Windows.Forms.DataGridViewCellContextMenuStripNeededEventArgs)

        ' The column chooser menu appears only for column header cells, which have row index -1
        ' and a real column index. Data cells and the top-left corner keep their normal menu.
        If e.RowIndex = -1 AndAlso e.ColumnIndex <> -1 Then
            e.ContextMenuStrip = _rssGridContextMenu
        End If

    End Sub

    Private Sub rssGridContextMenu_Clicked(ByVal selected As Boolean, ByVal columnName As String)
        ' Hiding is refused when it would leave every column invisible, so the grid always keeps
        ' at least one visible column.
        If Not selected AndAlso AllColumnsInvisible(_rssGrid, columnName) Then
            Return
        End If

        _rssGrid.Columns(columnName).Visible = selected
    End Sub

    ''' <summary>
    ''' Binds the news grid to setupTable and wires its column chooser menu. It then adds the first
    ''' numcols of five fixed columns, with idNews as the primary key. The array has numcols+1 slots
    ''' and slot 4 is always filled, so numcols below 4 fails with an index error. Above 5, an empty
    ''' slot would be added, so only 4 or 5 works.
    ''' </summary>
    Public Sub BuildRssTable(ByVal numcols As Integer, ByVal setupTable As DataTable, ByVal dg As NDataGridView)
        _rssGrid = dg
        HideFromContextMenu(_rssGrid)
        _rssGridContextMenu = New GridContextMenu(_rssGrid)
        AddHandler _rssGridContextMenu.Clicked, AddressOf rssGridContextMenu_Clicked
        AddHandler _rssGrid.CellContextMenuStripNeeded, AddressOf Me.rssGrid_CellContextMenuStripNeeded


        Dim columns(numcols) As DataColumn
        columns(0) = New DataColumn("idNews", GetType(String))
        columns(1) = New DataColumn("DateCol", GetType(DateTime))
        columns(2) = New DataColumn("TypeCol", GetType(Drawing.Image))
        columns(3) = New DataColumn("SubjectCol", GetType(String))
        columns(4) = New DataColumn("LinkCol", GetType(String))

        Dim pk(1) As DataColumn
        pk(0) = columns(0)

        For c As Integer = 0 To (numcols - 1)
            setupTable.Columns.Add(columns(c))
        Next

        setupTable.PrimaryKey = pk
        dg.DataSource = setupTable
        ' Check the DataGridView.
        If dg.Columns(1).IsDataBound Then
            dg.Sort(dg.Columns(1), ListSortDirection.Descending)
        End If

    End Sub

    ''' <summary>
    ''' True only when the currency has a stored count above zero. A currency whose alerts were all
    ''' disabled keeps its entry at 0 and returns False.
    ''' </summary>
    Public Function AlertActivated(ByVal ccy As String) As Boolean
        If _activeAlerts(ccy) IsNot Nothing AndAlso CInt(_activeAlerts(ccy)) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Draws a currency label as a cached bitmap, optionally with a bell. For institution users the
    ''' text is padded with five spaces on nodes that have children and ten on leaves, so child rows
    ''' appear indented. The padded text is both measured and used as the cache key.
    ''' </summary>
    Public Function BuildBitmap(ByVal ccy As String, ByVal isalert As Boolean, ByVal hasChildren As Boolean) As Drawing.Bitmap
        Dim cellFont As System.Drawing.Font = _positionGrid.DefaultCellStyle.Font
        If ClsGlobalConfig.ClientManager.ActiveClient.UserType = Utilities.UserType.Institution Then
            If hasChildren Then
                ccy = "     " & ccy
            Else
                ccy = "          " & ccy
            End If
        End If

        Dim twidth As Integer
        Dim theight As Integer
        Utils.MeasureText(ccy, cellFont, twidth, theight, 0)
        ' Five pixels are added to match the 5-pixel left offset used by DrawString. For example,
        ' text measuring 40 pixels gives a 45×23 plain bitmap, or a 70×23 alert bitmap with the
        ' bell drawn at x=45.
        twidth = twidth + 5

        If Not isalert Then
            Dim ccyBmp As Bitmap
            ' The plain and bell variants are kept in separate caches, so the same currency can
            ' have both without one overwriting the other.
            If CurrencyBitmaps.ContainsKey(ccy) Then
                ccyBmp = CurrencyBitmaps(ccy)
            Else
                ccyBmp = New Bitmap(twidth, 23, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                Dim g As Graphics = Graphics.FromImage(ccyBmp)
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
                g.DrawString(ccy, cellFont, Brushes.Black, 5, 5)
                g.Dispose()
                CurrencyBitmaps(ccy) = ccyBmp
            End If
            Return ccyBmp
        Else
            Dim ccyBmpA As Bitmap
            If CurrencyBitmapsA.ContainsKey(ccy) Then
                ccyBmpA = CurrencyBitmapsA(ccy)
            Else
                ccyBmpA = New Bitmap(twidth + 25, 23, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                Dim ga As Graphics = Graphics.FromImage(ccyBmpA)
                ga.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
                ga.DrawString(ccy, cellFont, Brushes.Black, 5, 5)
                ga.DrawImage(My.Resources.bell16, twidth, 5, 14, 14)
                ga.Dispose()
                CurrencyBitmapsA(ccy) = ccyBmpA
            End If
            Return ccyBmpA
        End If

    End Function

    ''' <summary>
    ''' Replaces the text of the currency column with a label bitmap, with a bell and a tooltip when
    ''' the currency has an enabled alert. Every formatted cell, in any column, then runs through
    ''' the dependent formatters.
    ''' </summary>
    Private Sub positions_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles _positionGrid.CellFormatting
        If e IsNot Nothing AndAlso e.Value IsNot Nothing AndAlso _positionGrid.Columns(e.ColumnIndex).Name.Equals(_CURRENCY &
                        _positionGrid.Name) Then
            Dim ccy As String = CStr(e.Value)
            Dim isalert As Boolean = AlertActivated(ccy)
            If isalert Then
                ' The row is cast to a hierarchical node to learn whether it has children, which
                ' decides the label's indentation for institution users.
                e.Value = BuildBitmap(ccy, True, CType(_positionGrid.Rows(e.RowIndex), HierarchicalGrid.HierarchicalGridNode).HasChildren)
                _positionGrid.Item(e.ColumnIndex, e.RowIndex).ToolTipText = My.Resources.Resources.pricealertforthisccy
            Else
                e.Value = BuildBitmap(ccy, False, CType(_positionGrid.Rows(e.RowIndex), HierarchicalGrid.HierarchicalGridNode).HasChildren)
                _positionGrid.Item(e.ColumnIndex, e.RowIndex).ToolTipText = ""
            End If
        End If

        ' apply style to be safe first time building the grid
        UpdatePositionCellStyle(e.RowIndex, e.ColumnIndex)
    End Sub

    ''' <summary>
    ''' Reapplies the grid's current sort column and direction, for example after rows change. Calls
    ''' from another thread are re-posted asynchronously with BeginInvoke and return at once. A grid
    ''' with no sort order is left unchanged. The Boolean result is always True.
    ''' </summary>
    Private Function SortGrid(grid As HierarchicalGrid.HierarchicalGridView) As Boolean
        If grid.InvokeRequired Then
            grid.BeginInvoke(Function() SortGrid(grid))
            Return True
        End If

        If grid.SortOrder <> SortOrder.None Then
            Dim o As ListSortDirection
            If grid.SortOrder = SortOrder.Ascending Then
                o = ListSortDirection.Ascending
            Else
                o = ListSortDirection.Descending
            End If
            grid.Sort(grid.SortedColumn, o)
        End If
        Return True
    End Function

End Class
