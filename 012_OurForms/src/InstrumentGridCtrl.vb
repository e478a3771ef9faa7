Imports Processing
Imports Views
Imports Utilities
Imports Utilities.WhiteLabelSupport
Imports Utilities.Utils
Imports Utilities.QuickFixEngineConstants
Imports System.Windows.Forms
Imports System.Drawing
Imports TradeBaseClasses
Imports Models
Imports Nevron.UI.WinForm.Controls

''' <summary>
''' Bridges the price feed to a bound NDataGridView. One GridDataCtrl per viewed instrument receives
''' feed values and pushes a full row into _table through AddInstrumentInfo. The grid shows _table
''' through a DataView, and the cell colours are then set from the stored up/down markers. Which
''' instruments are present is driven by the view-change and view-clear callbacks registered in New.
''' </summary>
Public Class InstrumentGridCtrl
    Implements IGridView, IPresenter

    ''' <summary>
    ''' Column-name base for a second copy of the currency key. Like every column name here, it is
    ''' suffixed with the grid's Name, so lookups must always append _grid.Name.
    ''' </summary>
    Private _UNTRANSLATEDCURRENCY As String = "untranslatedcurrency"
    ''' <summary>
    ''' Shared grid manager from global config. It supplies the column constants, column setup and
    ''' the header menu used by this control.
    ''' </summary>
    Private _gridPresenter As ClsDisplayGridManager = ClsGlobalConfig.GridManager
    ''' <summary>
    ''' Backing store for the grid. It is keyed on the currency column so Rows.Find can locate an
    ''' instrument's row.
    ''' </summary>
    Private _table As DataTable
    Friend WithEvents _grid As NDataGridView
    Private _cmsInstruments As ContextMenuStrip
    ''' <summary>
    ''' Set by the right-click handler before _cmsInstruments is shown. The menu click handler reads
    ''' it to know which instrument the chosen item applies to.
    ''' </summary>
    Private _selectedCurrency As String
    ''' <summary>
    ''' Column-choice menu. It is passed to SetContextMenu and shown only for header cells.
    ''' </summary>
    Private _instrumentGridContextMenu As Processing.GridContextMenu
    ''' <summary>
    ''' Delegates kept in fields so the instances handed to InstrumentViewedModel stay referenced
    ''' for the control's lifetime.
    ''' </summary>
    Private _viewchangeddel As ViewChangedDel
    Private _viewcleareddel As ViewClearedDel

    Public Sub New(ByVal instrumentGrid As NDataGridView)
        _grid = instrumentGrid
        _table = New DataTable("instrumentTable")
        ClsDisplayGridManager.HideFromContextMenu(_grid)
        ' Right-clicks on header cells get the column menu from this event. Right-clicks on data
        ' rows are handled separately in the MouseDown handler with _cmsInstruments.
        AddHandler _grid.CellContextMenuStripNeeded, AddressOf instrumentGrid_CellContextMenuStripNeeded

        ' Ten string columns. Prices are stored already formatted, and the up/down markers are
        ' kept as extra columns so colouring can be rebuilt from the row data alone.
        Dim Columns(9) As DataColumn
        Columns(0) = New DataColumn(ClsDisplayGridManager._CURRENCY & instrumentGrid.Name, GetType(String))
        Columns(1) = New DataColumn(ClsDisplayGridManager._LOW & instrumentGrid.Name, GetType(String))
        Columns(2) = New DataColumn(ClsDisplayGridManager._BID & instrumentGrid.Name, GetType(String))
        Columns(3) = New DataColumn(ClsDisplayGridManager._OFFER & instrumentGrid.Name, GetType(String))
        Columns(4) = New DataColumn(ClsDisplayGridManager._HIGH & instrumentGrid.Name, GetType(String))
        Columns(5) = New DataColumn(ClsDisplayGridManager._POSITIONINFO & instrumentGrid.Name, GetType(String))
        Columns(6) = New DataColumn(ClsDisplayGridManager._UPDOWNBID & instrumentGrid.Name, GetType(String))
        Columns(7) = New DataColumn(ClsDisplayGridManager._UPDOWNOFFER & instrumentGrid.Name, GetType(String))
        Columns(8) = New DataColumn(ClsDisplayGridManager._SPREAD & instrumentGrid.Name, GetType(String))
        Columns(9) = New DataColumn(_UNTRANSLATEDCURRENCY & instrumentGrid.Name, GetType(String))
        AddHandler _grid.CellDoubleClick, AddressOf InstrumentGridClicked
        AddHandler _grid.Sorted, AddressOf Me.GridSorted

        ' Columns must be in the table before the primary key is set from Columns(0).
        For i As Integer = 0 To Columns.Length - 1
            _table.Columns.Add(Columns(i))
        Next

        Dim PrimaryKey(0) As DataColumn
        PrimaryKey(0) = Columns(0)
        _table.PrimaryKey = PrimaryKey

        ' The grid builds its columns from the view. InitializeColumnsDataBase runs after this
        ' assignment so that the columns it configures already exist.
        Dim view As New DataView(_table)
        _grid.DataSource = view

        _gridPresenter.InitializeColumnsDataBase(instrumentGrid)

        _cmsInstruments = New ContextMenuStrip()
        AddHandler _cmsInstruments.ItemClicked, AddressOf Me.ContextMenuClickedInstruments
        InitializeContextMenu()
        _viewchangeddel = New ViewChangedDel(AddressOf Me.InstrumentViewedChanged)
        _viewcleareddel = New ViewClearedDel(AddressOf Me.RemoveAll)
        ' Registration comes last, so feed callbacks cannot reach AddInstrumentInfo before the
        ' table and grid are ready.
        ClsGlobalConfig.InstrumentViewedModel.RegisterForViewChange(_gridPresenter, _viewchangeddel)

        ClsGlobalConfig.InstrumentViewedModel.RegisterForViewClear(_gridPresenter, _viewcleareddel)

        ClsGlobalConfig.AttributesModel.RegisterForAttributes(Me, AddressOf Me.AttributesChanged)

    End Sub

    Private Sub InitializeContextMenu()
        _gridPresenter.SetContextMenu(_grid, _instrumentGridContextMenu, AddressOf Me.instrumentGridContextMenu_Clicked)

    End Sub

    ''' <summary>
    ''' A header cell has RowIndex -1 and a real ColumnIndex. The top-left corner cell (both -1) and
    ''' all data cells get no menu from here.
    ''' </summary>
    Private Sub instrumentGrid_CellContextMenuStripNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellContextMenuStripNeededEventArgs)
        If e.RowIndex = -1 AndAlso e.ColumnIndex <> -1 Then
            e.ContextMenuStrip = _instrumentGridContextMenu
        End If
    End Sub

    ''' <summary>
    ''' Unchecking is ignored when AllColumnsInvisible returns True for this column, so that column
    ''' keeps its current visibility. Checking always makes it visible.
    ''' </summary>
    Private Sub instrumentGridContextMenu_Clicked(ByVal selected As Boolean, ByVal columnName As String)
        If Not selected AndAlso ClsDisplayGridManager.AllColumnsInvisible(_grid, columnName) Then
            Return
        End If

        _grid.Columns(columnName).Visible = selected
    End Sub

    ''' <summary>
    ''' Double-click opens an order ticket. Clicking the bid cell sells, clicking the offer cell
    ''' buys, and any other column does nothing.
    ''' </summary>
    Private Sub InstrumentGridClicked(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

        'the DataGridView control on which the data was clicked
        Dim gridView As NDataGridView = DirectCast(sender, NDataGridView)

        'the current row index
        Dim currentRowIndex As Integer = e.RowIndex

        'protection against a click on the header row
        If currentRowIndex > -1 Then
            Try
                ' Indexes are looked up by name on every click because columns may be hidden or
                ' reordered.
                Dim bidIndex As Integer = gridView.Columns(ClsDisplayGridManager._BID & _grid.Name).Index
                Dim offerIndex As Integer = gridView.Columns(ClsDisplayGridManager._OFFER & _grid.Name).Index

                Dim orderType As SideType = SideType.Buy
                Dim currency As String

                If e.ColumnIndex = bidIndex Then
                    orderType = SideType.Sell

                ElseIf e.ColumnIndex <> offerIndex Then
                    Return
                End If

                ' The instrument key is taken from the untranslated column, not the displayed
                ' currency cell.
                currency = CStr(gridView.Item(_UNTRANSLATEDCURRENCY & _grid.Name, e.RowIndex).Value)

                Dim currencyModel As InstrumentModel = ClsGlobalConfig.InstrumentModelManager.GetCurrency(currency)

                Dim startingAmount As ULong = ClsGlobalConfig.InstrumentContainerPresenter.GetDefaultAmount(currency)

                ' GetOrderForm may return Nothing, in which case the click silently shows nothing.
                Dim OrderForm = currencyModel.GetOrderForm(orderType, String.Empty, startingAmount, Utilities.ModeType.NewOrder, False)
                If OrderForm IsNot Nothing Then
                    OrderForm.ShowMe()
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Upserts one instrument's row. When a row exists it is edited in place; otherwise a detached
    ''' NewRow serves only as a value buffer. LoadDataRow then matches on the primary key to update
    ''' or add the row, and accepts the changes.
    ''' </summary>
    Public Sub AddInstrumentInfo(ByVal currency As String, ByVal bid As Double, ByVal offer As Double, ByVal high As String, ByVal low As String, ByVal positem As positionItem, ByVal updownbid As String, ByVal updownoffer As String, ByVal bidsize As String, ByVal offersize As String, ByVal spread As Double)
        Dim row As DataRow
        Dim PositionInfo As String
        Dim ShortPositionInfo As String

        Dim ccyItem As TradeBaseClasses.CurrencyItem

        row = _table.Rows.Find(currency)
        If row Is Nothing Then
            row = _table.NewRow
        End If

        row.Item(_UNTRANSLATEDCURRENCY & _grid.Name) = currency
        row.Item(ClsDisplayGridManager._CURRENCY & _grid.Name) = currency

        ' A zero price means no quote and shows as blank. Otherwise the price is followed by its
        ' size, e.g. 1.2345 with size 5 gives "1.2345 (5)".
        If bid = 0 Then
            row.Item(ClsDisplayGridManager._BID & _grid.Name) = ""
        Else
            row.Item(ClsDisplayGridManager._BID & _grid.Name) = FormatToFiveDigits(bid) & " (" & bidsize & ")"
        End If

        If offer = 0 Then
            row.Item(ClsDisplayGridManager._OFFER & _grid.Name) = ""
        Else
            row.Item(ClsDisplayGridManager._OFFER & _grid.Name) = FormatToFiveDigits(offer) & " (" & offersize & ")"
        End If

        ' Spread shows only when both sides are quoted. For example, 0.8 gives "0.8" and 12 gives
        ' "12.0"; otherwise the resource text na is shown.
        If bid > 0 AndAlso offer > 0 Then
            row.Item(ClsDisplayGridManager._SPREAD & _grid.Name) = Format(spread, "#0.0")

        Else
            row.Item(ClsDisplayGridManager._SPREAD & _grid.Name) = My.Resources.Resources.na
        End If

        ' High and low arrive as strings. Empty means not available; any other value is parsed to
        ' Double under the current culture before formatting.
        If String.IsNullOrEmpty(high) Then
            row.Item(ClsDisplayGridManager._HIGH & _grid.Name) = My.Resources.Resources.na
        Else
            row.Item(ClsDisplayGridManager._HIGH & _grid.Name) = FormatToFiveDigits(CType(high, Double))
        End If

        If String.IsNullOrEmpty(low) Then
            row.Item(ClsDisplayGridManager._LOW & _grid.Name) = My.Resources.Resources.na
        Else
            row.Item(ClsDisplayGridManager._LOW & _grid.Name) = FormatToFiveDigits(CType(low, Double))
        End If

        row.Item(ClsDisplayGridManager._UPDOWNBID & _grid.Name) = updownbid
        row.Item(ClsDisplayGridManager._UPDOWNOFFER & _grid.Name) = updownoffer

        ' Both parts start empty, so an instrument with no currency item still writes exactly
        ' vbCrLf. The tooltip handler relies on that length of 2.
        PositionInfo = String.Empty
        ShortPositionInfo = String.Empty
        ccyItem = ClsGlobalConfig.InstrumentModelManager.GetCurrency(currency)
        If ccyItem IsNot Nothing Then
            ccyItem.GetPositionInfoString(PositionInfo, ShortPositionInfo)

        End If

        ' With no quote on either side, the position cell is blanked rather than showing stale
        ' position text.
        If bid = 0 AndAlso offer = 0 Then
            row.Item(ClsDisplayGridManager._POSITIONINFO & _grid.Name) = ""
        Else
            row.Item(ClsDisplayGridManager._POSITIONINFO & _grid.Name) = PositionInfo & vbCrLf & ShortPositionInfo

        End If
        ' BeginLoadData suspends notifications, index upkeep and constraints during the load.
        ' EndLoadData restores them.
        _table.BeginLoadData()

        _table.LoadDataRow(row.ItemArray, True)

        _table.EndLoadData()

        ' Only this instrument's row is recoloured, because the other rows' markers have not
        ' changed.
        ChangeInstrumentGridStyle(currency)

    End Sub

    ''' <summary>
    ''' Colours the bid and offer cells from the "+" and "-" markers. A " " marker matches neither
    ''' branch, so the cell keeps whatever colour it had.
    ''' </summary>
    Private Sub ChangeInstrumentGridStyle(Optional ByVal ccy As String = "")

        For Each row As DataGridViewRow In _grid.Rows
            ' An empty ccy recolours every row. Otherwise the row is matched on its first cell
            ' against the currency key.
            If String.IsNullOrEmpty(ccy) OrElse CType(row.Cells(0).Value, String) = ccy Then
                If CType(row.Cells(ClsDisplayGridManager._UPDOWNBID & _grid.Name).Value, String) = "+" Then
                    ' SelectionForeColor is set as well so a selected row keeps its up/down
                    ' colour.
                    row.Cells(ClsDisplayGridManager._BID & _grid.Name).Style.ForeColor = WhiteLabelColor(ThemeItem.InstrumentIncreaseForeground, WhitelabelSection.Dealingticket, 0)
                    row.Cells(ClsDisplayGridManager._BID & _grid.Name).Style.SelectionForeColor = WhiteLabelColor(ThemeItem.InstrumentIncreaseForeground, WhitelabelSection.Dealingticket, 0)
                ElseIf CType(row.Cells(ClsDisplayGridManager._UPDOWNBID & _grid.Name).Value, String) = "-" Then
                    row.Cells(ClsDisplayGridManager._BID & _grid.Name).Style.ForeColor = WhiteLabelColor(ThemeItem.InstrumentDecreaseForeground, WhitelabelSection.Dealingticket, 0)
                    row.Cells(ClsDisplayGridManager._BID & _grid.Name).Style.SelectionForeColor = WhiteLabelColor(ThemeItem.InstrumentDecreaseForeground, WhitelabelSection.Dealingticket, 0)
                End If

                If CType(row.Cells(ClsDisplayGridManager._UPDOWNOFFER & _grid.Name).Value, String) = "+" Then
                    row.Cells(ClsDisplayGridManager._OFFER & _grid.Name).Style.ForeColor = WhiteLabelColor(ThemeItem.InstrumentIncreaseForeground, WhitelabelSection.Dealingticket, 0)
                    row.Cells(ClsDisplayGridManager._OFFER & _grid.Name).Style.SelectionForeColor = WhiteLabelColor(ThemeItem.InstrumentIncreaseForeground, WhitelabelSection.Dealingticket, 0)
                ElseIf CType(row.Cells(ClsDisplayGridManager._UPDOWNOFFER & _grid.Name).Value, String) = "-" Then
                    row.Cells(ClsDisplayGridManager._OFFER & _grid.Name).Style.ForeColor = WhiteLabelColor(ThemeItem.InstrumentDecreaseForeground, WhitelabelSection.Dealingticket, 0)
                    row.Cells(ClsDisplayGridManager._OFFER & _grid.Name).Style.SelectionForeColor = WhiteLabelColor(ThemeItem.InstrumentDecreaseForeground, WhitelabelSection.Dealingticket, 0)
                End If
            End If
        Next

    End Sub

    Private Sub RemoveInstrumentInfo(ByVal currency As String)
        Dim row As DataRow
        row = _table.Rows.Find(currency)
        If row IsNot Nothing Then
            _table.Rows.Remove(row)
        End If
    End Sub

    ''' <summary>
    ''' Chooses decimals by magnitude. For example, 1.23456 gives "1.23456", 5 gives "5.0000", 45.5
    ''' gives "45.500", 105.1 gives "105.10", and 12345.6 falls to ToString and gives "12345.6".
    ''' </summary>
    Private Shared Function FormatToFiveDigits(ByVal val As Double) As String
        Dim absValue As Double = val
        Dim returnStr As String
        ' Cases are tested in order, so each Is < bound covers only the range above the previous
        ' bound. Negative values take the first case.
        Select Case absValue
            Case Is < 0
                returnStr = val.ToString("0.00000#")

            Case Is < 10
                returnStr = val.ToString("0.0000#")

            Case Is < 100
                returnStr = val.ToString("00.000##")
            Case Is < 1000
                returnStr = val.ToString("000.00#")
            Case Is < 10000
                returnStr = val.ToString("0000.0#")
            Case Else
                returnStr = val.ToString()
        End Select
        Return returnStr


    End Function

    ''' <summary>
    ''' Only the six price-related headers are retranslated here.
    ''' </summary>
    Private Sub LanguageChanged() Implements IGridView.LanguageChanged
        If _grid IsNot Nothing Then
            _grid.Columns(ClsDisplayGridManager._CURRENCY & _grid.Name).HeaderText = My.Resources.Resources.instrument
            _grid.Columns(ClsDisplayGridManager._LOW & _grid.Name).HeaderText = My.Resources.Resources.low
            _grid.Columns(ClsDisplayGridManager._BID & _grid.Name).HeaderText = My.Resources.Resources.bid
            _grid.Columns(ClsDisplayGridManager._OFFER & _grid.Name).HeaderText = My.Resources.Resources.offer
            _grid.Columns(ClsDisplayGridManager._HIGH & _grid.Name).HeaderText = My.Resources.Resources.high
            _grid.Columns(ClsDisplayGridManager._SPREAD & _grid.Name).HeaderText = My.Resources.Resources.spread
            ' Re-running SetContextMenu rebuilds the column menu after the headers change.
            InitializeContextMenu()
        End If

    End Sub

    ''' <summary>
    ''' Right-click on a data row records its instrument, rebuilds the menu, shows it at the mouse
    ''' point and selects only that row. Hits on headers or empty space return -1 and are ignored.
    ''' </summary>
    Private Sub instrumentGrid_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles _grid.MouseDown
        Dim gridView As NDataGridView = DirectCast(sender, NDataGridView)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim currentMouseOverRow = gridView.HitTest(e.X, e.Y).RowIndex
            If currentMouseOverRow >= 0 Then
                _selectedCurrency = CType(_grid.Rows(currentMouseOverRow).Cells(_UNTRANSLATEDCURRENCY & _grid.Name).Value, String)
                ' The menu is rebuilt on each right-click so it reflects the current chart and
                ' alert settings.
                SetInstrumentContextMenuItems()
                Dim p As New Point
                p.X = e.X
                p.Y = e.Y
                _cmsInstruments.Show(_grid, p)
                _grid.ClearSelection()
                _grid.Rows(currentMouseOverRow).Selected = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the position text as a tooltip on any data cell. Trade-engine clients get no tooltip
    ''' from this handler.
    ''' </summary>
    Private Sub InstrumentToolTip(ByVal sender As Object, ByVal e As DataGridViewCellToolTipTextNeededEventArgs) _
    Handles _grid.CellToolTipTextNeeded
        If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode <> TradingMode.TradeEngine AndAlso e.RowIndex >= 0 Then
            Dim strPosition As String
            strPosition = CType(_grid.Item(ClsDisplayGridManager._POSITIONINFO & _grid.Name, e.RowIndex).Value, String)

            ' A length of 2 or less means the cell holds only vbCrLf or is blank, so no tooltip is
            ' shown.
            If strPosition.Length > 2 Then
                e.ToolTipText = strPosition
            Else
                e.ToolTipText = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Items are told apart only by their text. The alert item matches the createalert resource;
    ''' any other item's text is passed to DrawChart as the chart period.
    ''' </summary>
    Private Sub ContextMenuClickedInstruments(ByVal sender As Object, ByVal args As ToolStripItemClickedEventArgs)
        Dim chartPeriod As String
        Dim clickedItem As String


        chartPeriod = args.ClickedItem.Text
        clickedItem = args.ClickedItem.Text

        If clickedItem = My.Resources.Resources.createalert Then
            ClsGlobalConfig.AlertManager.ShowAlertForm(_selectedCurrency)

        Else
            ClsGlobalConfig.TradeDisplayManager.DrawChart(_selectedCurrency, chartPeriod, Nothing)
        End If
    End Sub

    Private Sub SetInstrumentContextMenuItems()

        ' Items are cleared first so repeated right-clicks do not accumulate duplicates.
        _cmsInstruments.Items.Clear()

        If ClsGlobalConfig.InstrumentModelManager.ViewChartChecked Then
            ClsGlobalConfig.TradeDisplayManager.PopulateChartContextMenu(_cmsInstruments)
        End If

        If ClsGlobalConfig.EnableAlerts Then
            _cmsInstruments.Items.Add(My.Resources.Resources.createalert)
        End If

    End Sub

    ''' <summary>
    ''' Called with no argument after a sort, so every row is recoloured from its own markers.
    ''' </summary>
    Public Sub GridSorted(ByVal sender As Object, ByVal e As EventArgs)

        ChangeInstrumentGridStyle()
    End Sub

    ''' <summary>
    ''' The attribute name is compared against enum names; other attribute names are ignored.
    ''' </summary>
    Private Sub AttributesChanged(ByVal attr As String)
        Select Case attr
            Case DataBaseItem.THEME.ToString
                ThemeChanged()
            Case DataBaseItem.LANGUAGE.ToString
                LanguageChanged()
        End Select
    End Sub

    ''' <summary>
    ''' Only the grid colours are reset here. Up/down cell colours are reapplied on the next update
    ''' for that instrument or on a sort.
    ''' </summary>
    Private Sub ThemeChanged() Implements IGridView.ThemeChanged
        SetGridColors(_grid)
    End Sub

    ''' <summary>
    ''' One feed adapter per viewed instrument, keyed by the instrument string.
    ''' </summary>
    Private _datamodels As New Dictionary(Of String, GridDataCtrl)

    ''' <summary>
    ''' Adapter given to InstrumentDataPresenter. The presenter writes quote values through these
    ''' properties, and most setters immediately republish the whole row to the outer control.
    ''' </summary>
    Private Class GridDataCtrl
        Implements IInstrumentDataView

        Private _instr As String
        Private _dataPresenter As InstrumentDataPresenter
        Private _instrumentModel As InstrumentModel
        Private _ctrl As InstrumentGridCtrl
        Private _bid As Double
        Private _offer As Double

        Private _bidsize As String
        Private _offersize As String
        Private _high As String
        Private _low As String
        Private _spread As Double

        Private _lastbid As Double
        Private _lastoffer As Double

        Public Property Bid() As Double Implements IInstrumentDataView.Bid
            Get
                Return _bid
            End Get
            Set(ByVal value As Double)
                ' A zero price does not overwrite the previous bid. For example, bids 1.1000 then
                ' 1.0998 leave _lastbid at 1.1000, which marks the bid "-".
                If value <> 0 Then
                    _lastbid = _bid
                End If
                _bid = value
                AddInstrumentInfo()
            End Set
        End Property

        ''' <summary>
        ''' A size-only update republishes the row without touching _lastbid, so the previous
        ''' up/down marker and colour persist.
        ''' </summary>
        Public Property BidSize() As String Implements IInstrumentDataView.BidSize
            Get
                Return _bidsize
            End Get
            Set(ByVal value As String)
                _bidsize = value
                AddInstrumentInfo()
            End Set
        End Property

        ''' <summary>
        ''' Unlike the price setters, this does not republish the row.
        ''' </summary>
        Public Property CurrencyPair() As String Implements IInstrumentDataView.CurrencyPair
            Get
                Return _instr
            End Get
            Set(ByVal value As String)
                _instr = value
            End Set
        End Property

        Public Property High() As String Implements IInstrumentDataView.High
            Get
                Return _high
            End Get
            Set(ByVal value As String)
                _high = value
                AddInstrumentInfo()
            End Set
        End Property

        Public Property Low() As String Implements IInstrumentDataView.Low
            Get
                Return _low
            End Get
            Set(ByVal value As String)
                _low = value
                AddInstrumentInfo()
            End Set
        End Property

        Public Property Offer() As Double Implements IInstrumentDataView.Offer
            Get
                Return _offer
            End Get
            Set(ByVal value As Double)
                If value <> 0 Then
                    _lastoffer = _offer
                End If
                _offer = value
                AddInstrumentInfo()
            End Set
        End Property

        Public Property OfferSize() As String Implements IInstrumentDataView.OfferSize
            Get
                Return _offersize
            End Get
            Set(ByVal value As String)
                _offersize = value
                AddInstrumentInfo()
            End Set
        End Property

        ''' <summary>
        ''' Stored only; a new spread appears on the next update from another setter.
        ''' </summary>
        Public Property Spread() As Double Implements IInstrumentDataView.Spread
            Get
                Return _spread
            End Get
            Set(ByVal value As Double)
                _spread = value
            End Set
        End Property

        ''' <summary>
        ''' Disposes the presenter created in New and drops the reference.
        ''' </summary>
        Public Sub Unregister()
            _dataPresenter.Dispose()
            _dataPresenter = Nothing
        End Sub

        Public Sub New(ByVal ctrl As InstrumentGridCtrl, ByVal instr As String)
            _instr = instr
            _ctrl = ctrl
            _instrumentModel = ClsGlobalConfig.InstrumentModelManager.GetCurrency(instr)
            ' The presenter is created last, once _instrumentModel and _ctrl are set for the
            ' setters it may call.
            _dataPresenter = New InstrumentDataPresenter(Me)

        End Sub

        Private Delegate Sub AddToGridDisplayDelegate()
        ''' <summary>
        ''' Setters may run off the UI thread. Invoke marshals this method onto the thread that owns
        ''' DelegateForm and blocks the caller until the row is written, so the bound table is
        ''' changed only there.
        ''' </summary>
        Private Sub AddInstrumentInfo()
            If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then

                Dim delagatFunction As New AddToGridDisplayDelegate(AddressOf AddInstrumentInfo)

                ClsGlobalConfig.DelegateForm.Invoke(delagatFunction)
                Return
            End If

            Dim updownbid As String
            Dim updownoffer As String
            updownbid = " "
            updownoffer = " "

            ' The direction is compared against the previous nonzero price. Equal prices keep " ",
            ' which leaves the existing colour in place.
            If _instrumentModel.DataStorage.LastBidPrice <> 0 Then
                If Me.Bid > _lastbid Then
                    updownbid = "+"
                ElseIf Me.Bid < _lastbid Then
                    updownbid = "-"
                End If
            End If

            If _instrumentModel.DataStorage.LastOfferPrice <> 0 Then
                If Offer > _lastoffer Then
                    updownoffer = "+"
                ElseIf Offer < _lastoffer Then
                    updownoffer = "-"
                End If

            End If

            ' Spread is passed from the field, so it carries the last value set even though that
            ' setter does not trigger a republish.
            _ctrl.AddInstrumentInfo(CurrencyPair, Me.Bid, Offer, High, Low, _instrumentModel.PositionItem, updownbid, updownoffer, BidSize, OfferSize, _spread)

        End Sub

        ''' <summary>
        ''' A nested class may call the outer class's private LanguageChanged through _ctrl.
        ''' </summary>
        Public Sub ChangeLanguage() Implements IInstrumentDataView.ChangeLanguage
            _ctrl.LanguageChanged()
        End Sub
    End Class

    ''' <summary>
    ''' Ignored for unknown instruments and those with IsInstrumentGridEnabled off. Viewing creates
    ''' an adapter; unviewing unregisters it and deletes the row. The remove flag controls only the
    ''' dictionary entry.
    ''' </summary>
    Private Sub InstrumentViewedChanged(ByVal instr As String, ByVal isviewed As Boolean, Optional ByVal remove As Boolean = True)
        Dim model As InstrumentModel = ClsGlobalConfig.InstrumentModelManager.GetCurrency(instr)
        If model IsNot Nothing AndAlso model.IsInstrumentGridEnabled Then
            If isviewed Then
                ' Assigning through the indexer replaces any adapter already stored for the key.
                _datamodels(instr) = New GridDataCtrl(Me, instr)
            Else
                _datamodels(instr).Unregister()
                If remove Then _datamodels.Remove(instr)
                RemoveInstrumentInfo(instr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entries are kept during the loop (remove:=False) because removing from the dictionary while
    ''' enumerating its Keys throws InvalidOperationException. Clear then empties the dictionary
    ''' afterwards.
    ''' </summary>
    Public Sub RemoveAll()
        For Each instr As String In _datamodels.Keys
            Me.InstrumentViewedChanged(instr, False, remove:=False)
        Next
        _datamodels.Clear()
    End Sub

    ''' <summary>
    ''' Undoes only the AttributesModel registration made in New.
    ''' </summary>
    Public Sub Dispose() Implements IPresenter.Dispose
        ClsGlobalConfig.AttributesModel.UnRegisterForAttributes(Me)
    End Sub
End Class
