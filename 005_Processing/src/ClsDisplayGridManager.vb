#Region " Imports "
Imports Foundation
Imports Utilities
#End Region

Partial Public Class ClsDisplayGridManager
    Implements Views.IPresenter
#Region " Member Variables "
    ''' <summary>
    ''' Column keys. Grid and table columns are named by joining one of these keys with a suffix,
    ''' such as _ORDERID &amp; "Orders" giving "orderidOrders" or _PROFITLOSS &amp; the
    ''' closed-position grid's Name. A key must match the column name exactly for a Select filter or
    ''' a Cells lookup to find it.
    ''' </summary>
    Public Shared _ORDERID As String = "orderid"
    Public Shared _PERCENT As String = "percent"
    Public Shared InvalidMSG As String = "Unexpected error"
    Public Shared _AMOUNT_FILLED As String = "amountfilled"
    Public Shared _BUYSELL As String = "buysell"
    Public Shared _CANCEL As String = "cancel"
    Public Shared _CLOSEPOSITION As String = "closeposition"
    Public Shared _COUNTERPARTY As String = "counterparty"
    Public Shared _CURRENCY As String = "currency"
    Public Shared _NAME As String = "name"
    Public Shared _ALERT As String = "alert"
    Public Shared _CONDITIONVALUE As String = "conditionvalue"
    Public Shared _VALUE As String = "value"
    Public Shared _EXPIRATION As String = "expiration"
    Public Shared _ID As String = "id"
    Public Shared _MARGINREQUIREMENT As String = "marginreq"
    Public Shared _MODELNAME As String = "modelname"
    Public Shared _PROTECTPOSITION As String = "protection"
    Public Shared _TYPEOFORDER As String = "ordertype"
    Public Shared _PROFITLOSS As String = "profitloss"
    Public Shared _PROFITLOSSHOME As String = "profitlosshome"
    Public Shared _RATE As String = "rate"
    Public Shared _STATUS As String = "status"
    Public Shared _LIMITRATE As String = "limitrate"
    Public Shared _STOPRATE As String = "stoprate"
    Public Shared _SUBMITTEDTIME As String = "submittedtime"
    Public Shared _TENOR As String = "tenor"
    Public Shared _TRADETIME As String = "tradetime"
    Public Shared _UPDATEDTIME As String = "updatedtime"
    Public Shared _UNREALIZEDTERM As String = "unrealized"
    Public Shared _UNREALIZEDHOME As String = "unrealizedhome"
    Public Shared _UNREALIZEDHOMEPIP As String = "unrealizedhomepip"
    Public Shared _TAKEPROFITRATE As String = "takeprofitrate"
    Public Shared _STOPLOSSRATE As String = "stoplossrate"
    Public Shared _VALUEDATE As String = "valuedate"
    Public Shared _VS As String = "vs"
    Public Shared _VWAP As String = "vwap"
    Public Shared _BID As String = "bid"
    Public Shared _OFFER As String = "offer"
    Public Shared _HIGH As String = "high"
    Public Shared _LOW As String = "low"
    Public Shared _CLOSE As String = "close"
    Public Shared _UPDOWNBID As String = "updownbid"
    Public Shared _UPDOWNOFFER As String = "updownoffer"
    Public Shared _POSITIONINFO As String = "positioninfo"
    Public Shared _SPREAD As String = "spread"
    Public Shared _USER As String = "user"
    Public Shared _MARGIN As String = "margin"
    Public Shared _CASH As String = "cash"
    Public Shared _USEDMARGIN As String = "usedmargin"
    Public Shared _AVAILABLETOTRADE As String = "availabletotrade"
    ''' <summary>
    ''' These dictionaries are Shared, so every instance of the class reads and fills the same two
    ''' dictionaries.
    ''' </summary>
    Public Shared CurrencyBitmaps As New Dictionary(Of String, Bitmap)
    Public Shared CurrencyBitmapsA As New Dictionary(Of String, Bitmap)
    Private _orderspanel, _alertPanel, _positionsPanel, _closedpositionpanel As Nevron.UI.WinForm.Docking.NDockingPanel
    Friend WithEvents _alertGrid As Nevron.UI.WinForm.Controls.NDataGridView
    Friend WithEvents _usersGrid As Nevron.UI.WinForm.Controls.NDataGridView

    Friend WithEvents _accountgrid As Nevron.UI.WinForm.Controls.NDataGridView
    Friend WithEvents _ordersGrid As Nevron.UI.WinForm.Controls.NDataGridView
    Friend WithEvents _positionGrid As HierarchicalGrid.HierarchicalGridView
    Friend WithEvents _closedPositionGrid As Nevron.UI.WinForm.Controls.NDataGridView
    Friend WithEvents _summaryGrid As Nevron.UI.WinForm.Controls.NDataGridView
    Friend WithEvents _leverageGrid As Nevron.UI.WinForm.Controls.NDataGridView
    Friend WithEvents _doneGrid As HierarchicalGrid.HierarchicalGridView
    Friend WithEvents _rssGrid As Nevron.UI.WinForm.Controls.NDataGridView
    Private _accountGridContextMenu As GridContextMenu
    Private _positionGridContextMenu As GridContextMenu
    Private _alertGridContextMenu As GridContextMenu
    Private _ordersGridContextMenu As GridContextMenu
    Private _closedPositionGridContextMenu As GridContextMenu
    Private _summaryGridContextMenu As GridContextMenu
    Private _leverageGridContextMenu As GridContextMenu
    Private _doneGridContextMenu As GridContextMenu
    Private _rssGridContextMenu As GridContextMenu
    Private _cmsOrders, _cmsInstruments, _cmsAlerts As ContextMenuStrip
    ''' <summary>
    ''' These are loaded only in ThemeChanged. Until that runs they hold Color's default,
    ''' Color.Empty.
    ''' </summary>
    Private _longPositionBlotterColor, _shortPositionBlotterColor, _positiveProfitBlotterColor, _negativeProfitBlotterColor As Color
    ''' <summary>
    ''' The constructor creates most of these tables but not _ordersTable or _availableMarginTable.
    ''' RemoveTradeRowByOrderID, AddTradeRow and anything reading the orders table need _ordersTable
    ''' assigned first.
    ''' </summary>
    Private _doneTable, _ordersTable, _usersTable, _accountTable, _positionTable, _summaryTable, _alertTable, _closedPositionTable, _availableMarginTable, _instrumentTable As DataTable
    ''' <summary>
    ''' AddTradeRow and RemoveTradeRowByOrderID pass order ids to this object without checking it,
    ''' so it must be assigned before either runs.
    ''' </summary>
    Private _gtsCountDown As GtsCountDown
    ''' <summary>
    ''' SetAlertContextMenuItems(True) reads this alert's Status, so it must be set before the full
    ''' alert menu is built.
    ''' </summary>
    Private _alertToModify As Alert
    Private _activeAlerts As New Hashtable
    Const MaxAlertColumns As Integer = 5
    Const MaxUserColumns As Integer = 2
    Const MaxAccountColumns As Integer = 9
    Public Const OrdersCurrencyIndex As Integer = 1
    Public Const OrdersStatusIndex As Integer = 10
    Public Const OrdersExpirationIndex As Integer = 13
    Public Const OrdersOrderIdIndex As Integer = 16
    Public Const OrdersAccountIndex As Integer = 22
    Private _selectedCurrency As String
    Public Const DISCRETION_COLUMN_MARKER As String = "discretion"
    Private _attributeschangeddel As Models.AttributeChangedDel
    Private Const MAX_AVAILABLEMARGIN_COLUMNS As UInteger = 4
    Public Const NEGATIVE As String = "-"
    Private _marginrequirementcolumnvisible As Boolean
#End Region
#Region "Events"
    ''' <summary>
    ''' AttributesChanged walks this list as Views.IGridView. Every item added must implement that
    ''' interface, or the loop's cast throws.
    ''' </summary>
    Private _gridviews As New ArrayList
    Private ReadOnly _sortPositionGridTask As New Foundation.Threads.LimitedFrequencyTask(AddressOf SortPositionGrid, 50)
    ''' <summary>
    ''' Positions are grouped by currency pair until another grouping is chosen.
    ''' </summary>
    Private _PositionGroupBy As PositionGroupBy = PositionGroupBy.CurrencyPair
    Private ReadOnly _houseCommissionBuffer As New Dictionary(Of String, Double)
    Private ReadOnly _moneyManagerCommissionBuffer As New Dictionary(Of String, Double)
    Private _closeAllSelected As Boolean

    ''' <summary>
    ''' Event wiring is kept separate from the constructor, so a new instance gets no updates until
    ''' this is called. AddHandler does not check for an existing subscription, so calling this
    ''' twice makes each event run its handler twice.
    ''' </summary>
    Public Sub AddEventHandlers()
        AddHandler ClsGlobalConfig.ClientManager.UpdatedPositionEvent, AddressOf UpdatePositionsDisplay
        AddHandler ClsGlobalConfig.ClientManager.UpdatedPositionAmountEvent, AddressOf UpdatePositionAmountDisplays
        AddHandler ClsGlobalConfig.ClientManager.UpdateAccountEvent, AddressOf UpdateAccountDisplay
        AddHandler ClsGlobalConfig.TradeManager.OrderUpdatedEvent, AddressOf ReceivedUpdatedOrder
        AddHandler ClsGlobalConfig.QuickFixEngine.PeggedOrderUpdateEvent, AddressOf UpdateOrderTable
        AddHandler ClsGlobalConfig.ClientManager.CommissionUpdateEvent, AddressOf ReceivedCommissionUpdate
        AddHandler ClsGlobalConfig.ClientManager.UpdateUserEvent, AddressOf CreateUserRow
    End Sub

    ''' <summary>
    ''' Builds the empty tables and context menus, then registers for attribute changes. If any step
    ''' throws, the error is shown and logged, and every field after the failing step stays Nothing.
    ''' </summary>
    Public Sub New(ByRef tm As ClsTradeDisplayManager)

        Try
            _doneTable = New DataTable("doneTable")
            _positionTable = New DataTable("positionTable")
            _closedPositionTable = New DataTable("closedPositionTable")
            _summaryTable = New DataTable("summaryTable")
            _instrumentTable = New DataTable("instrumentTable")
            _usersTable = New DataTable("usersTable")
            _alertTable = New DataTable("alertTable")
            _accountTable = New DataTable("accountTable")
            _cmsOrders = New ContextMenuStrip
            _cmsInstruments = New ContextMenuStrip
            _cmsAlerts = New ContextMenuStrip
            ' Only the alerts and instruments menus get click handlers here.
            AddHandler _cmsAlerts.ItemClicked, AddressOf ContextMenuClickedAlerts
            AddHandler _cmsInstruments.ItemClicked, AddressOf ContextMenuClickedInstruments
            ' The delegate is kept in a field so this object holds the same delegate instance it
            ' registered with.
            _attributeschangeddel = New Models.AttributeChangedDel(AddressOf AttributesChanged)
            ClsGlobalConfig.AttributesModel.RegisterForAttributes(Me, _attributeschangeddel)

        Catch ex As Exception
            Utils.Msgbox("Creating Display Grid Manager Failed.  Error: " & ex.Message, MsgBoxStyle.OkOnly, My.Resources.Resources.defaulterrortitle, "", Nothing)
            logger.AddLine(logger.MessageType.QuickFix, "Exception in clsDisplayGridManager/New: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub
#End Region
#Region " Language "
    ''' <summary>
    ''' Compares attr with the enum member names produced by ToString. For example,
    ''' Language.ToString gives "Language". In each branch the presenter updates itself before
    ''' telling each view, and any other attribute name is ignored. A Nothing attr would throw on
    ''' Equals.
    ''' </summary>
    Private Sub AttributesChanged(ByVal attr As String)
        If attr.Equals(Utilities.WhiteLabelSupport.DataBaseItem.Language.ToString) Then
            ChangeLanguage()
            For Each gv As Views.IGridView In _gridviews
                gv.LanguageChanged()
            Next
        ElseIf attr.Equals(Utilities.WhiteLabelSupport.DataBaseItem.Theme.ToString) Then
            ThemeChanged()
            For Each gv As Views.IGridView In _gridviews
                gv.ThemeChanged()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Clears and rebuilds the menu on each call, so items never pile up. When all is True it adds
    ''' create, modify and delete, then disable if the alert is Active or enable otherwise. When all
    ''' is False it adds create only.
    ''' </summary>
    Private Sub SetAlertContextMenuItems(ByVal all As Boolean)
        _cmsAlerts.Items.Clear()
        If all Then
            _cmsAlerts.Items.Add(My.Resources.Resources.createalert)
            _cmsAlerts.Items.Add(My.Resources.Resources.modifyalert)
            _cmsAlerts.Items.Add(My.Resources.Resources.deletealert)
            If _alertToModify.Status = Alert.StatusType.Active Then
                _cmsAlerts.Items.Add(My.Resources.Resources.disablealert)
            Else
                _cmsAlerts.Items.Add(My.Resources.Resources.enablealert)
            End If

        Else
            _cmsAlerts.Items.Add(My.Resources.Resources.createalert)
        End If
    End Sub
    ''' <summary>
    ''' Each of these getters assigns to the property name, which returns the field just as Return
    ''' would.
    ''' </summary>
    Public ReadOnly Property AlertTable As DataTable
        Get
            AlertTable = _alertTable
        End Get
    End Property
    Public ReadOnly Property AccountTable As DataTable
        Get
            AccountTable = _accountTable
        End Get
    End Property
    Public ReadOnly Property LongPositionBlotterColor As Color
        Get
            LongPositionBlotterColor = _longPositionBlotterColor
        End Get
    End Property
    Public ReadOnly Property ShortPositionBlotterColor As Color
        Get
            ShortPositionBlotterColor = _shortPositionBlotterColor
        End Get
    End Property
    Public ReadOnly Property NegativeProfitBlotterColor As Color
        Get
            NegativeProfitBlotterColor = _negativeProfitBlotterColor
        End Get
    End Property
    Public ReadOnly Property PositiveProfitBlotterColor As Color
        Get
            PositiveProfitBlotterColor = _positiveProfitBlotterColor
        End Get
    End Property
    Public ReadOnly Property PositionGrid As Nevron.UI.WinForm.Controls.NDataGridView
        Get
            PositionGrid = _positionGrid
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Builds a DataTable.Select filter on the "orderidOrders" column and doubles single quotes so
    ''' the value stays one literal. For example, O'1 becomes 'O''1'. Only the first match is
    ''' removed. ShowOpenOrders runs whether or not a row was found.
    ''' </summary>
    Private Sub RemoveTradeRowByOrderID(ByVal oid As String)
        Dim dr As DataRow
        Dim drc As DataRow()
        Dim strSelection As String = _ORDERID & "Orders = '" & Replace(oid, "'", "''") & "'"
        drc = _ordersTable.Select(strSelection)
        If drc.Length > 0 Then
            dr = drc(0)
            ' The id is taken from the stored row and dropped from the countdown before the row
            ' leaves the table.
            _gtsCountDown.RemoveGTSOrder(CStr(drc(0).Item(_ORDERID & "Orders")))
            _ordersTable.Rows.Remove(dr)
        End If
        ShowOpenOrders()
    End Sub
    ''' <summary>
    ''' With True, LoadDataRow updates an existing row with the same primary key, if the table has
    ''' one, instead of adding a duplicate, and then accepts the changes. BeginLoadData and
    ''' EndLoadData suspend notifications and constraints around the load.
    ''' </summary>
    Private Sub AddTradeRow(ByVal newRow As DataRow)


        _ordersTable.BeginLoadData()
        _ordersTable.LoadDataRow(newRow.ItemArray, True)
        _ordersTable.EndLoadData()
        ' Only orders whose expiration text contains BaseOrderType.Seconds() are counted down, and
        ' only while they are not fully filled. For example, amount 100000 with 40000 filled is
        ' added, while 100000 filled is not. The test reads newRow, not the loaded table row.
        If newRow.Item(_EXPIRATION & "Orders").ToString().Contains(BaseOrderType.Seconds()) Then
            If String.IsNullOrEmpty(CStr(newRow.Item(_AMOUNT_FILLED & "Orders"))) OrElse CDbl(newRow("amountOrders")) <> CDbl(newRow(_AMOUNT_FILLED & "Orders")) Then
                _gtsCountDown.AddGTSOrder(CStr(newRow.Item(_ORDERID & "Orders")))
            End If
        End If
        ShowOpenOrders()
    End Sub
    ''' <summary>
    ''' In VB, rowId = Nothing is also True for an empty string, so passing either Nothing or ""
    ''' restyles every row. Otherwise only rows whose "idOrders" cell holds a String equal to rowId
    ''' are restyled. Each row has its own Try, so one bad row is logged and the loop goes on.
    ''' </summary>
    Private Sub ChangeOrderGridStyle(Optional ByVal rowId As String = Nothing)
        If _ordersGrid Is Nothing Then
            Return
        End If
        Dim row As DataGridViewRow
        For Each row In _ordersGrid.Rows
            Try
                If rowId = Nothing OrElse (TypeOf row.Cells((_ID & "Orders")).Value Is String AndAlso CStr(row.Cells((_ID & "Orders")).Value) = rowId) Then
                    UpdateOrderRowStyle(row)
                End If
            Catch ex As Exception
                logger.AddLine(logger.MessageType.QuickFix, ex.Message)
                logger.AddLine(logger.MessageType.QuickFix, ex.StackTrace)
            End Try
        Next
    End Sub
    Private Sub ThemeChanged()

        ' Grid colours are reapplied first. The four blotter colours are then loaded before any
        ' row is restyled, because the shading below reads them.
        Utils.SetGridColors(_positionGrid)
        Utils.SetGridColors(_ordersGrid)
        Utils.SetGridColors(_doneGrid)
        Utils.SetGridColors(_closedPositionGrid)
        Utils.SetGridColors(_leverageGrid)
        Utils.SetGridColors(_summaryGrid)
        Utils.SetGridColors(_rssGrid)
        _longPositionBlotterColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.LONG_POSITION_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL, 0)
        _shortPositionBlotterColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.SHORT_POSITION_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL, 0)
        _negativeProfitBlotterColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.BLOTTER_LOSINGMONEY_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL, 0)
        _positiveProfitBlotterColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.BLOTTER_PROFIT_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL, 0)
        UpdatePositionRowStyle()
        ChangeOrderGridStyle()
        Dim row As DataGridViewRow
        ' Each closed-position row is reshaded from its own profit/loss cell value, converted with
        ' CDbl.
        For Each row In _closedPositionGrid.Rows
            ShadeClosedPositionAmountColumn(row, CDbl(row.Cells(_PROFITLOSS & "Data" & _closedPositionGrid.Name).Value))
        Next
    End Sub

    ''' <summary>
    ''' Restyling after a node expands gives the newly shown child rows the same colours as the
    ''' rest.
    ''' </summary>
    Private Sub _positionGrid_NodeExpanded(ByVal sender As System.Object, ByVal e As HierarchicalGrid.ExpandedEventArgs) Handles _positionGrid.NodeExpanded
        UpdatePositionRowStyle()
    End Sub
    ''' <summary>
    ''' Every row whose id cell text equals rowId is shaded, not just the first. The shading uses
    ''' the amount passed in, not the value stored in the row.
    ''' </summary>
    Private Sub ChangeClosedPositionGridStyle(ByVal rowId As String, ByVal amount As Double)
        If _closedPositionGrid Is Nothing Then
            Return
        End If
        Dim row As DataGridViewRow
        For Each row In _closedPositionGrid.Rows
            If CStr(row.Cells(_ID & _closedPositionGrid.Name).Value) = rowId Then
                ShadeClosedPositionAmountColumn(row, amount)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets both the normal and the selection fore colour, so the shade stays when a row is
    ''' selected. For example, 12.5 colours both profit columns with the long-position colour, and
    ''' -3 colours them Red. At 0, only the _PROFITLOSS cell's colours are set back to Nothing
    ''' (Color.Empty), so that cell falls back to its inherited style.
    ''' </summary>
    Private Sub ShadeClosedPositionAmountColumn(ByVal row As DataGridViewRow, ByVal amount As Double)
        If amount > 0 Then
            row.Cells(_PROFITLOSS & _closedPositionGrid.Name).Style.ForeColor = _longPositionBlotterColor
            row.Cells(_PROFITLOSS & _closedPositionGrid.Name).Style.SelectionForeColor = _longPositionBlotterColor
            row.Cells(_PROFITLOSSHOME & _closedPositionGrid.Name).Style.ForeColor = _longPositionBlotterColor
            row.Cells(_PROFITLOSSHOME & _closedPositionGrid.Name).Style.SelectionForeColor = _longPositionBlotterColor
        ElseIf amount < 0 Then
            row.Cells(_PROFITLOSS & _closedPositionGrid.Name).Style.ForeColor = Drawing.Color.Red
            row.Cells(_PROFITLOSS & _closedPositionGrid.Name).Style.SelectionForeColor = Drawing.Color.Red
            row.Cells(_PROFITLOSSHOME & _closedPositionGrid.Name).Style.ForeColor = Drawing.Color.Red
            row.Cells(_PROFITLOSSHOME & _closedPositionGrid.Name).Style.SelectionForeColor = Drawing.Color.Red
        Else
            row.Cells(_PROFITLOSS & _closedPositionGrid.Name).Style.ForeColor = Nothing
            row.Cells(_PROFITLOSS & _closedPositionGrid.Name).Style.SelectionForeColor = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Matches on the currency cell. As with the orders grid, a Nothing or "" rowId restyles every
    ''' row.
    ''' </summary>
    Private Sub ChangeSummaryPositionGridStyle(Optional ByVal rowId As String = Nothing)

        If _summaryGrid Is Nothing Then
            Return
        End If
        Dim row As DataGridViewRow

        For Each row In _summaryGrid.Rows
            If rowId = Nothing OrElse CStr(row.Cells(_CURRENCY & _summaryGrid.Name).Value) = rowId Then
                UpdateSummaryRowStyle(row, True)
            End If
        Next

    End Sub
    ''' <summary>
    ''' The work of _sortPositionGridTask: reapplies the position grid's sort.
    ''' </summary>
    Private Sub SortPositionGrid()
        SortGrid(_positionGrid)
    End Sub

    ''' <summary>
    ''' This has no Handles clause, so it runs only where it is attached with AddHandler. It
    ''' reformats every account row because sorting reorders them.
    ''' </summary>
    Private Sub AccountGridSorted(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim row As DataGridViewRow
        For Each row In _accountgrid.Rows
            FormatAccountGrid(row)
        Next
    End Sub
    ''' <summary>
    ''' Select returns a separate array, so rows can be removed from _positionTable while looping
    ''' over it without disturbing the loop. Quotes in the account are doubled as in
    ''' RemoveTradeRowByOrderID. The position count is refreshed even when no row matched.
    ''' </summary>
    Public Sub RemovePositions(ByVal account As String)
        Dim dr As DataRow

        Dim drc As DataRow()

        Dim strSelection As String = Utils._ACCOUNT & " = '" & Replace(account, "'", "''") & "'"

        drc = _positionTable.Select(strSelection)

        For Each dr In drc
            _positionTable.Rows.Remove(dr)
        Next

        ShowNumberOfPositions()
    End Sub
End Class
