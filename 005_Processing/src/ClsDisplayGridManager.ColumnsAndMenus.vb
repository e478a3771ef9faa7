Imports System.Globalization

Imports System.Windows.Forms
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports System.Data
Imports System.Drawing
Imports Utilities
Imports Foundation


Partial Public Class ClsDisplayGridManager
    Implements Views.IPresenter

#Region "What Column is shown in what view"

    ''' <summary>
    ''' Visibility rules run in a fixed order and only ever hide, never re-show, so a column hidden
    ''' by an earlier rule stays hidden even where a later rule leaves it alone. Column keys are the
    ''' column prefix followed by the grid's Name, the same keys ChangeLanguage uses to find the
    ''' columns.
    ''' </summary>
    Public Sub HideGridColumns()
        ' A bo user loses the commission column of the done grid and the protect column of the
        ' position grid, whatever the mode.
        If ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.bo Then
            HideGridColumn(_doneGrid, "commission" & _doneGrid.Name)
            HideGridColumn(_positionGrid, _PROTECTPOSITION & _positionGrid.Name)
        ElseIf ClsGlobalConfig.Mode = UserModeType.ClientSelector Then
            HideGridColumn(_doneGrid, "commissionMM" & _doneGrid.Name)
            HideGridColumn(_doneGrid, Utils._ACCOUNT & _doneGrid.Name)
        Else
            ' Every other user hides the account column in the done grid.
            HideGridColumn(_doneGrid, Utils._ACCOUNT & _doneGrid.Name)

            ' An ibrokerclient user keeps commissionMM but loses the protect, close and unrealized
            ' home pip columns of the position grid. Any other user loses commissionMM instead.
            If ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.ibrokerclient Then

                HideGridColumn(_positionGrid, _PROTECTPOSITION & _positionGrid.Name)
                HideGridColumn(_positionGrid, _CLOSEPOSITION & _positionGrid.Name)
                HideGridColumn(_positionGrid, _UNREALIZEDHOMEPIP & _positionGrid.Name)
            Else
                HideGridColumn(_doneGrid, "commissionMM" & _doneGrid.Name)
            End If
        End If

        ' Any trading mode other than 1 hides the position id, take profit rate and stop loss rate
        ' columns. This is checked separately from the user type, so it also applies to bo and
        ' ClientSelector users.
        If Not (ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = 1) Then
            HideGridColumn(_positionGrid, _ID & _positionGrid.Name)
            HideGridColumn(_positionGrid, _TAKEPROFITRATE & _positionGrid.Name)
            HideGridColumn(_positionGrid, _STOPLOSSRATE & _positionGrid.Name)
        End If

        ' The white label flag is read with the properties key of the client manager.
        Dim ownhouse As Boolean = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.COMMISSIONS, ClsGlobalConfig.ClientManager.GetPropertiesKey())

        ' When the flag is false, both commission columns of the done grid are hidden. This can
        ' repeat a hide already done above for bo users.
        If Not ownhouse Then
            HideGridColumn(_doneGrid, "commission" & _doneGrid.Name)
            HideGridColumn(_doneGrid, "commissionMM" & _doneGrid.Name)
        End If

    End Sub


    ''' <summary>
    ''' The account grid uses the fixed suffix "MMA" rather than the grid's Name, and ChangeLanguage
    ''' looks its columns up by the same "MMA" names. Renaming a column here without changing it
    ''' there makes the header lookup fail.
    ''' </summary>
    Public Sub BuildAccountGrid(ByVal accountgrid As NDataGridView)
        Try
            _accountgrid = accountgrid
            ' The upper bound 8 gives nine columns, numbered 0 to 8, which must match the loop
            ' bound below.
            Dim accountcolumn(8) As DataColumn
            accountcolumn(0) = New DataColumn(Utils._ACCOUNT & "MMA", GetType(String))
            accountcolumn(1) = New DataColumn(_CURRENCY & "MMA", GetType(String))
            accountcolumn(2) = New DataColumn(_CASH & "MMA", GetType(Double))
            accountcolumn(3) = New DataColumn("equityMMA", GetType(Double))
            accountcolumn(4) = New DataColumn(_UNREALIZEDHOME & "MMA", GetType(Double))
            accountcolumn(5) = New DataColumn(_PROFITLOSSHOME & "MMA", GetType(Double))
            accountcolumn(6) = New DataColumn(_USEDMARGIN & "MMA", GetType(Double))
            accountcolumn(7) = New DataColumn(_AVAILABLETOTRADE & "MMA", GetType(Double))
            accountcolumn(8) = New DataColumn(_MARGIN & "MMA", GetType(Double))

            ' Handlers are attached before any column exists, so they are already in place when
            ' the bound data first arrives.
            AddHandler _accountgrid.CellContextMenuStripNeeded, AddressOf accountGrid_CellContextMenuStripNeeded
            AddHandler _accountgrid.Sorted, AddressOf AccountGridSorted
            AddHandler _accountgrid.CellFormatting, AddressOf account_CellFormatting

            ' Only columns the grid already has at this point are tagged, because the table is
            ' bound further down.
            HideFromContextMenu(_accountgrid)


            ' Adding a column whose name already exists in _accountTable throws. The Catch below
            ' logs that, and the grid is left partly set up with its handlers still attached.
            For i As Integer = 0 To 8
                _accountTable.Columns.Add(accountcolumn(i))
            Next

            ' The account name is the primary key. A second row with the same account value is
            ' rejected by the DataTable, so each account shows as one row that is updated in
            ' place.
            Dim argPrimaryKey(0) As DataColumn
            argPrimaryKey(0) = accountcolumn(0)
            _accountTable.PrimaryKey = argPrimaryKey

            ' The grid binds to a DataView over the table, so sorting in the grid changes only the
            ' view and leaves the order of the table rows as it was.
            Dim dv As New DataView(_accountTable)

            _accountgrid.DataSource = dv
            InitializeColumnsDataBase(_accountgrid, Nothing)

        Catch ex As Exception
            ' Errors are logged with their stack trace and swallowed, so the caller gets no sign
            ' that the build failed.
            logger.AddLine(logger.MessageType.Exception, "Exception in clsDisplayGridManager/BuildAccountGrid: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Each grid is passed to CacheDisplayOrder only when it exists and already has columns. A grid
    ''' that was never built, or has not been bound yet, is skipped rather than saved empty. The
    ''' account and alert grids are not included.
    ''' </summary>
    Public Sub SaveGrids()
        If Not _ordersGrid Is Nothing AndAlso _ordersGrid.Columns.Count > 0 Then
            CacheDisplayOrder(_ordersGrid)
        End If

        If Not _positionGrid Is Nothing AndAlso _positionGrid.Columns.Count > 0 Then
            CacheDisplayOrder(_positionGrid)
        End If

        If Not _doneGrid Is Nothing AndAlso _doneGrid.Columns.Count > 0 Then
            CacheDisplayOrder(_doneGrid)
        End If

        If Not _closedPositionGrid Is Nothing AndAlso _closedPositionGrid.Columns.Count > 0 Then
            CacheDisplayOrder(_closedPositionGrid)
        End If

        If Not _summaryGrid Is Nothing AndAlso _summaryGrid.Columns.Count > 0 Then
            CacheDisplayOrder(_summaryGrid)
        End If
    End Sub

#End Region

#Region "Alert Display"

    ''' <summary>
    ''' RowIndex -1 is the column header row and ColumnIndex -1 is the row header column, so the
    ''' menu appears only when a column header cell is right-clicked. _alertGridContextMenu is read
    ''' at each event, so this handler picks up the menu SetContextMenu last created.
    ''' </summary>
    Private Sub alert_CellContextMenuStripNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellContextMenuStripNeededEventArgs)
        If e.RowIndex = -1 AndAlso Not e.ColumnIndex = -1 Then
            e.ContextMenuStrip = _alertGridContextMenu
        End If
    End Sub

    ''' <summary>
    ''' A request to hide a column is ignored when that column is the last one visible. For example,
    ''' if only the currency column is showing, unticking it leaves it shown. Showing a column is
    ''' never blocked.
    ''' </summary>
    Private Sub alertGridContextMenu_Clicked(ByVal selected As Boolean, ByVal columnName As String)
        If Not selected AndAlso AllColumnsInvisible(_alertGrid, columnName) Then
            Exit Sub
        End If
        _alertGrid.Columns(columnName).Visible = selected
    End Sub

    ''' <summary>
    ''' Returns True when no column other than columnname is visible, and also when the grid has no
    ''' columns at all. It returns False as soon as it finds any other visible column.
    ''' </summary>
    Public Shared Function AllColumnsInvisible(ByVal grid As NDataGridView, ByVal columnname As String) As Boolean
        For Each column As DataGridViewColumn In grid.Columns
            If column.Visible AndAlso Not column.Name = columnname Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The grid must already hold at least one column, since column 0 is hidden before any data
    ''' source is set.
    ''' </summary>
    Public Sub BuildAlertDisplay(ByRef alertGrid As NDataGridView, ByRef alertPanel As NDockingPanel)
        _alertGrid = alertGrid
        _alertGrid.Columns(0).Visible = False

        ' This tags only the columns the grid already has, not the ones bound later from
        ' _alertTable.
        HideFromContextMenu(_alertGrid)

        AddHandler _alertGrid.CellContextMenuStripNeeded, AddressOf alert_CellContextMenuStripNeeded

        Dim alertcolumn(5) As DataColumn
        AddHandler alertGrid.CellDoubleClick, AddressOf AlertGridClicked
        _alertPanel = alertPanel
        ' ChangeLanguage sets the alert headers by position, 1 to 3, so the order of these columns
        ' decides which header gets which text.
        alertcolumn(0) = New DataColumn(_NAME & "Alert", GetType(String))
        alertcolumn(1) = New DataColumn(_CURRENCY & "Alert", GetType(String))
        alertcolumn(2) = New DataColumn(_CONDITIONVALUE & "Alert", GetType(String))
        alertcolumn(3) = New DataColumn("enabledAlert", GetType(String))
        ' The alert column is typed Object, so it holds whatever value is put in the row, not a
        ' string.
        alertcolumn(4) = New DataColumn(_ALERT & "Alert", GetType(Object))
        Dim argPrimaryKey(1) As DataColumn

        ' The alert name is the key, so two alerts cannot share a name in _alertTable.
        argPrimaryKey(0) = alertcolumn(0)

        For i As Integer = 0 To 4
            _alertTable.Columns.Add(alertcolumn(i))
        Next

        _alertTable.PrimaryKey = argPrimaryKey
        Dim dv As New DataView(_alertTable)
        _alertGrid.DataSource = dv

    End Sub

#End Region

#Region "AccountGrid"

    ''' <summary>
    ''' The menu appears only for column header cells, not for data cells or row headers.
    ''' </summary>
    Private Sub accountGrid_CellContextMenuStripNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellContextMenuStripNeededEventArgs)
        If e.RowIndex = -1 AndAlso Not e.ColumnIndex = -1 Then
            e.ContextMenuStrip = _accountGridContextMenu
        End If
    End Sub

    ''' <summary>
    ''' This follows the same rule as the alert grid: the last visible account column cannot be
    ''' hidden.
    ''' </summary>
    Private Sub accountGridContextMenu_Clicked(ByVal selected As Boolean, ByVal columnName As String)
        If Not selected AndAlso AllColumnsInvisible(_accountgrid, columnName) Then
            Exit Sub
        End If
        _accountgrid.Columns(columnName).Visible = selected
    End Sub

#End Region

#Region "Grid Context Menus"

    ''' <summary>
    ''' A new menu is made on every call and written back through ByRef into the caller's field, so
    ''' the CellContextMenuStripNeeded handlers, which read those fields, always get the latest
    ''' menu. Removing the handler before adding it keeps the menu from ever holding a second
    ''' subscription to the same callback.
    ''' </summary>
    Public Sub SetContextMenu(ByRef grid As NDataGridView, ByRef contextmenu As GridContextMenu, ByVal cb As GridContextMenu.ClickedEventHandler)
        If grid Is Nothing Then Exit Sub
        contextmenu = New GridContextMenu(grid)
        RemoveHandler contextmenu.Clicked, cb
        AddHandler contextmenu.Clicked, cb
        ' Only a HierarchicalGridView gets the menu set directly on each header cell. Other grids
        ' get it only through their CellContextMenuStripNeeded handlers.
        If TypeOf (grid) Is HierarchicalGrid.HierarchicalGridView Then
            For Each column As DataGridViewColumn In grid.Columns
                column.HeaderCell.ContextMenuStrip = contextmenu
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each grid field that is still Nothing is skipped by SetContextMenu, so this can run before
    ''' every grid has been built.
    ''' </summary>
    Public Sub InitializeContextMenus()
        SetContextMenu(_positionGrid, _positionGridContextMenu, AddressOf positionGridContextMenu_Clicked)

        SetContextMenu(_closedPositionGrid, _closedPositionGridContextMenu, AddressOf closedPositionGridContextMenu_Clicked)

        SetContextMenu(_leverageGrid, _leverageGridContextMenu, AddressOf leverageGridContextMenu_Clicked)

        SetContextMenu(_doneGrid, _doneGridContextMenu, AddressOf doneGridContextMenu_Clicked)

        SetContextMenu(_ordersGrid, _ordersGridContextMenu, AddressOf ordersGridContextMenu_Clicked)

        SetContextMenu(_summaryGrid, _summaryGridContextMenu, AddressOf summaryGridContextMenu_Clicked)

        SetContextMenu(_alertGrid, _alertGridContextMenu, AddressOf alertGridContextMenu_Clicked)

        SetContextMenu(_accountgrid, _accountGridContextMenu, AddressOf accountGridContextMenu_Clicked)
    End Sub


    ''' <summary>
    ''' Columns are found by name. When a name is missing, the lookup returns Nothing and setting
    ''' HeaderText throws, so every key here must match a column that was created. Only the closed
    ''' position and summary grids are also checked for IsDisposed.
    ''' </summary>
    Public Sub ChangeLanguage()

        If Not _positionGrid Is Nothing Then
            _positionGrid.Columns(_UNREALIZEDTERM & _positionGrid.Name).HeaderText = My.Resources.Resources.unrealized
            _positionGrid.Columns(_UNREALIZEDHOME & _positionGrid.Name).HeaderText = My.Resources.Resources.unrealizedhome
            _positionGrid.Columns(_UNREALIZEDHOMEPIP & _positionGrid.Name).HeaderText = My.Resources.Resources.unrealizedhomepip
            _positionGrid.Columns(_CLOSEPOSITION & _positionGrid.Name).HeaderText = My.Resources.Resources.closeposition
            _positionGrid.Columns(_PROTECTPOSITION & _positionGrid.Name).HeaderText = My.Resources.Resources.protectorder
            _positionGrid.Columns("amount" & _positionGrid.Name).HeaderText = My.Resources.Resources.amount
            _positionGrid.Columns(_VWAP & _positionGrid.Name).HeaderText = My.Resources.Resources.averagerate
            _positionGrid.Columns(_CURRENCY & _positionGrid.Name).HeaderText = My.Resources.Resources.currencypair
            _positionGrid.Columns(_PROFITLOSS & _positionGrid.Name).HeaderText = My.Resources.Resources.realized
            _positionGrid.Columns(_PROFITLOSSHOME & _positionGrid.Name).HeaderText = My.Resources.Resources.realizedhome
            _positionGrid.Columns(_MARGINREQUIREMENT & _positionGrid.Name).HeaderText = My.Resources.Resources.marginrequirement
            _positionGrid.Columns(_TAKEPROFITRATE & _positionGrid.Name).HeaderText = My.Resources.Resources.takeprofitprotectionrate
            _positionGrid.Columns(_STOPLOSSRATE & _positionGrid.Name).HeaderText = My.Resources.Resources.stoplossprotectionrate
            _positionGrid.Columns(_ID & _positionGrid.Name).HeaderText = My.Resources.Resources.positionid
        End If

        If Not _closedPositionGrid Is Nothing AndAlso Not _closedPositionGrid.IsDisposed Then
            _closedPositionGrid.Columns(_CURRENCY & _closedPositionGrid.Name).HeaderText = My.Resources.Resources.currencypair
            _closedPositionGrid.Columns(_PROFITLOSS & _closedPositionGrid.Name).HeaderText = My.Resources.Resources.realized
            _closedPositionGrid.Columns(_PROFITLOSSHOME & _closedPositionGrid.Name).HeaderText = My.Resources.Resources.realizedhome
            _closedPositionGrid.Columns(_ID & _closedPositionGrid.Name).HeaderText = My.Resources.Resources.positionid
        End If

        If Not _leverageGrid Is Nothing Then
            _leverageGrid.Columns("ccy").HeaderText = My.Resources.Resources.currencypair
            _leverageGrid.Columns("marginRatio").HeaderText = My.Resources.Resources.marginratio
        End If


        If Not _doneGrid Is Nothing Then
            _doneGrid.Columns(_ID & _doneGrid.Name).HeaderText = My.Resources.Resources.executionid
            _doneGrid.Columns(_BUYSELL & _doneGrid.Name).HeaderText = My.Resources.Resources.buysell
            _doneGrid.Columns(_CURRENCY & _doneGrid.Name).HeaderText = My.Resources.Resources.currencypair
            _doneGrid.Columns("amount" & _doneGrid.Name).HeaderText = My.Resources.Resources.amount
            _doneGrid.Columns(_VS & _doneGrid.Name).HeaderText = My.Resources.Resources.vs
            _doneGrid.Columns(_RATE & _doneGrid.Name).HeaderText = My.Resources.Resources.rate
            _doneGrid.Columns(_TRADETIME & _doneGrid.Name).HeaderText = My.Resources.Resources.tradetime
            _doneGrid.Columns("commission" & _doneGrid.Name).HeaderText = My.Resources.Resources.housecommission
            _doneGrid.Columns("commissionMM" & _doneGrid.Name).HeaderText = My.Resources.Resources.commission
            _doneGrid.Columns(Utils._ACCOUNT & _doneGrid.Name).HeaderText = My.Resources.Resources.client
            _doneGrid.Columns("userId" & _doneGrid.Name).HeaderText = My.Resources.Resources.useridcolumn

        End If

        If Not _ordersGrid Is Nothing Then

            ' The orders grid uses the fixed suffix "Orders" rather than its Name, unlike the
            ' position, done and summary grids.
            _ordersGrid.Columns(_ID & "Orders").HeaderText = My.Resources.Resources.orderid
            _ordersGrid.Columns(_BUYSELL & "Orders").HeaderText = My.Resources.Resources.buysell
            _ordersGrid.Columns(_CURRENCY & "Orders").HeaderText = My.Resources.Resources.currencypair
            _ordersGrid.Columns("amountOrders").HeaderText = My.Resources.Resources.amount
            _ordersGrid.Columns(_VS & "Orders").HeaderText = My.Resources.Resources.vs
            _ordersGrid.Columns(_TYPEOFORDER & "Orders").HeaderText = My.Resources.Resources.ordertype
            _ordersGrid.Columns(_LIMITRATE & "Orders").HeaderText = My.Resources.Resources.limitrate
            _ordersGrid.Columns(_STOPRATE & "Orders").HeaderText = My.Resources.Resources.stoprate
            _ordersGrid.Columns(_AMOUNT_FILLED & "Orders").HeaderText = My.Resources.Resources.amountfilled
            _ordersGrid.Columns(_STATUS & "Orders").HeaderText = My.Resources.Resources.status
            _ordersGrid.Columns(_SUBMITTEDTIME & "Orders").HeaderText = My.Resources.Resources.submittedtime
            _ordersGrid.Columns(_UPDATEDTIME & "Orders").HeaderText = My.Resources.Resources.updatedtime
            _ordersGrid.Columns(_EXPIRATION & "Orders").HeaderText = My.Resources.Resources.expiration
            _ordersGrid.Columns(_VWAP & "Orders").HeaderText = My.Resources.Resources.averagerate
            _ordersGrid.Columns(_CANCEL & "Orders").HeaderText = My.Resources.Resources.cancel
            _ordersGrid.Columns("discretionOrders").HeaderText = My.Resources.Resources.discretionarypips
            _ordersGrid.Columns("userIdOrders").HeaderText = My.Resources.Resources.useridcolumn

        End If

        If Not _summaryGrid Is Nothing AndAlso Not _summaryGrid.IsDisposed Then

            _summaryGrid.Columns(_CURRENCY & _summaryGrid.Name).HeaderText = My.Resources.Resources.currencypair
            _summaryGrid.Columns("buyamount" & _summaryGrid.Name).HeaderText = My.Resources.Resources.buyamount
            _summaryGrid.Columns("buy" & _VWAP & _summaryGrid.Name).HeaderText = My.Resources.Resources.buyvwap
            _summaryGrid.Columns("buy" & _UNREALIZEDTERM & _summaryGrid.Name).HeaderText = My.Resources.Resources.buyunrealized
            _summaryGrid.Columns("closeBuy" & _summaryGrid.Name).HeaderText = My.Resources.Resources.closebuy
            _summaryGrid.Columns("closeSell" & _summaryGrid.Name).HeaderText = My.Resources.Resources.closesell
            _summaryGrid.Columns("sell" & _UNREALIZEDTERM & _summaryGrid.Name).HeaderText = My.Resources.Resources.sellunrealized
            _summaryGrid.Columns("sell" & _VWAP & _summaryGrid.Name).HeaderText = My.Resources.Resources.sellvwap
            _summaryGrid.Columns("sellamount" & _summaryGrid.Name).HeaderText = My.Resources.Resources.sellamount

            _summaryGrid.Columns("buy" & _PROFITLOSSHOME & _summaryGrid.Name).HeaderText = My.Resources.Resources.realizedbuyhome
            _summaryGrid.Columns("sell" & _PROFITLOSSHOME & _summaryGrid.Name).HeaderText = My.Resources.Resources.realizedsellhome
            _summaryGrid.Columns("buy" & _UNREALIZEDHOME & _summaryGrid.Name).HeaderText = My.Resources.Resources.buyunrealizedhome
            _summaryGrid.Columns("sell" & _UNREALIZEDHOME & _summaryGrid.Name).HeaderText = My.Resources.Resources.sellunrealizedhome

        End If

        If Not _alertGrid Is Nothing Then

            ' Alert headers are set by index, so they depend on the column order built in
            ' BuildAlertDisplay. Column 0 gets no header because it is hidden.
            _alertGrid.Columns(1).HeaderText = My.Resources.Resources.currencypair
            _alertGrid.Columns(2).HeaderText = My.Resources.Resources.condition
            _alertGrid.Columns(3).HeaderText = My.Resources.Resources.enabledisable

        End If

        If Not _accountgrid Is Nothing Then
            _accountgrid.Columns(Utils._ACCOUNT & "MMA").HeaderText = My.Resources.Resources.account
            _accountgrid.Columns(_CURRENCY & "MMA").HeaderText = My.Resources.Resources.basecurrency
            _accountgrid.Columns(_CASH & "MMA").HeaderText = My.Resources.Resources.balance
            _accountgrid.Columns("equityMMA").HeaderText = My.Resources.Resources.frmmodelaccountinformationlblaccountvalue
            _accountgrid.Columns(_UNREALIZEDHOME & "MMA").HeaderText = My.Resources.Resources.unrealizedhome
            _accountgrid.Columns(_PROFITLOSSHOME & "MMA").HeaderText = My.Resources.Resources.realizedhome
            _accountgrid.Columns(_USEDMARGIN & "MMA").HeaderText = My.Resources.Resources.marginrequirement
            _accountgrid.Columns(_AVAILABLETOTRADE & "MMA").HeaderText = My.Resources.Resources.availablefortrading
            ' This header takes the localized status bar text and adds " %" after it.
            _accountgrid.Columns(_MARGIN & "MMA").HeaderText = My.Resources.Resources.frmmodelstatusbarmargin & " %"
        End If

        If Not _usersGrid Is Nothing Then
            _usersGrid.Columns(Utils._ACCOUNT & _usersGrid.Name).HeaderText = My.Resources.Resources.account
        End If

        ' Menus are rebuilt only after the headers are renamed, so each new GridContextMenu is
        ' built on a grid whose headers already carry the new language.
        InitializeContextMenus()

    End Sub

    ''' <summary>
    ''' A formatter is built for the home currency and attached to the margin requirement column and
    ''' the commission column. It takes effect when the column's format string uses currency
    ''' formatting.
    ''' </summary>
    Public Sub SetHomeCurrency(ByVal homeCurrency As String)
        ' The culture is made with useUserOverride False, so it uses the culture's defaults and
        ' ignores the user's own regional settings. A newly made CultureInfo is not read-only,
        ' which lets its NumberFormat be changed below.
        Dim ci As New System.Globalization.CultureInfo(System.Globalization.CultureInfo.CurrentCulture.Name, False)
        Dim nfi As NumberFormatInfo = ci.NumberFormat
        ' The code point from Utils.CurrencySymbol is turned into a string. Char.ConvertFromUtf32
        ' throws if the value is not a valid Unicode code point.
        Dim cs As String = Char.ConvertFromUtf32(Utils.CurrencySymbol(Utils.BaseCurrency(homeCurrency)))
        nfi.CurrencySymbol = cs
        ' Pattern 0 puts the symbol first with no space. For negatives, pattern 0 wraps the value
        ' in parentheses. With symbol "€" and format C2, 1234.5 shows as €1,234.50 under en-US
        ' separators, and -1234.5 shows as (€1,234.50).
        nfi.CurrencyPositivePattern = 0
        nfi.CurrencyNegativePattern = 0
        If Not _positionGrid Is Nothing Then
            _positionGrid.Columns(_MARGINREQUIREMENT & _positionGrid.Name).DefaultCellStyle.FormatProvider = nfi
        End If
        If Not _doneGrid Is Nothing Then
            _doneGrid.Columns("commission" & _doneGrid.Name).DefaultCellStyle.FormatProvider = nfi
        End If

    End Sub

#End Region

#Region "User Config"

    ''' <summary>
    ''' The position grid gets its menu only on column header cells, like the other grids.
    ''' </summary>
    Private Sub position_CellContextMenuStripNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellContextMenuStripNeededEventArgs)
        If e.RowIndex = -1 AndAlso Not e.ColumnIndex = -1 Then
            e.ContextMenuStrip = _positionGridContextMenu
        End If
    End Sub

    ''' <summary>
    ''' This follows the same last-visible-column rule as the other grids. It also records the
    ''' visibility of the margin requirement column in _marginrequirementcolumnvisible, so that
    ''' state follows the user's choice in the menu.
    ''' </summary>
    Private Sub positionGridContextMenu_Clicked(ByVal selected As Boolean, ByVal columnName As String)
        If Not selected AndAlso AllColumnsInvisible(_positionGrid, columnName) Then
            Exit Sub
        End If
        _positionGrid.Columns(columnName).Visible = selected
        If columnName = _MARGINREQUIREMENT & _positionGrid.Name Then
            _marginrequirementcolumnvisible = selected
        End If
    End Sub

    ''' <summary>
    ''' Every column that is visible at the time of the call gets the Tag "USERCONFIG", which
    ''' overwrites any earlier Tag. Hidden columns keep their Tag, and columns added after the call
    ''' are not tagged.
    ''' </summary>
    Public Shared Sub HideFromContextMenu(ByRef grid As NDataGridView)
        For Each column As DataGridViewColumn In grid.Columns
            If column.Visible Then column.Tag = "USERCONFIG"
        Next
    End Sub

#End Region
End Class
