Imports System.Windows.Forms
Imports Views
Imports Utilities.Utils
Imports TradeBaseClasses
Imports TradeBaseClasses.PositionTracker
Imports Foundation
Imports HierarchicalGrid
Imports Utilities

Partial Public Class ClsDisplayGridManager
    Implements IPresenter

#Region "Common stuff"

#End Region

#Region "Position Grid"

    ''' <summary>
    ''' The grouping changes node keys, so the grid is emptied and all positions are requested
    ''' again. Otherwise old nodes would never match the new search tokens.
    ''' </summary>
    Public Sub ChangePositionGroupBy(ByVal groupBy As PositionGroupBy)
        If groupBy = PositionGroupBy.CurrencyPair Then
            _PositionGroupBy = PositionGroupBy.CurrencyPair
            ' The first column shows either the currency pair or the user, so only its header
            ' text changes, not the column itself.
            _positionGrid.Columns.Item(_CURRENCY & _positionGrid.Name).HeaderText = My.Resources.currencypair
        Else
            _PositionGroupBy = PositionGroupBy.User
            _positionGrid.Columns.Item(_CURRENCY & _positionGrid.Name).HeaderText = My.Resources.user
        End If

        'hide margin requirement columns if grouped by currencypair
        If groupBy = PositionGroupBy.CurrencyPair Then
            ' HideGridColumn also clears the Tag, so the column loses its "USERCONFIG" mark
            ' while grouped by currency pair.
            HideGridColumn(_positionGrid, _MARGINREQUIREMENT & _positionGrid.Name)
        Else
            ' The column is shown again only if the user had it visible. The Tag is restored
            ' in either case so the column is user-configurable once more.
            If _marginrequirementcolumnvisible Then
                _positionGrid.Columns(_MARGINREQUIREMENT & _positionGrid.Name).Visible = True
            End If
            _positionGrid.Columns(_MARGINREQUIREMENT & _positionGrid.Name).Tag = "USERCONFIG"
        End If

        'set the context menu again
        SetContextMenu(_positionGrid, _positionGridContextMenu, AddressOf positionGridContextMenu_Clicked)

        ' Clearing before RetrieveAllPositions means the grid is rebuilt only from the
        ' positions retrieved now.
        _positionGrid.Nodes.Clear()

        'get all positions
        ClsGlobalConfig.ClientManager.ActiveClient.RetrieveAllPositions()

        ' Stores the chosen grouping in the white-label settings store.
        WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.POSITION_GROUPBY) = _PositionGroupBy
    End Sub

    ''' <summary>
    ''' Refreshes the VWAP line for the active client only, then enables or disables the node's
    ''' close and protect buttons from the position's amount and current prices.
    ''' </summary>
    Public Sub UpdatePositionAmountDisplays(ByVal posItem As positionItem, ByVal user As Client)

        'view the unrealized term column while the client is still active
        If ClsGlobalConfig.ClientManager.ActiveClient Is user Then
            ClsGlobalConfig.TradeDisplayManager.UpdateVWAPLineDisplay( _
                                                            posItem)
        End If

        ' If position is closed, disable buttons
        If posItem.Amount = 0 Then ' The order has been filled, disable button 
            ' A zero amount means the position is flat, so the buttons are disabled whatever
            ' the mode.
            EnablePositionGridButtons(False, posItem.Currency, posItem.PositionId, user.Session.userID, True)
        ElseIf ClsGlobalConfig.OneClickClose Then
            ' With one-click close, a long position can only be closed while a bid exists, and
            ' a short one only while an offer exists. If the instrument is unknown, enable
            ' stays True.
            Dim ccypair = ClsGlobalConfig.InstrumentModelManager.GetCurrency(posItem.Currency)
            Dim enable = True
            If Not ccypair Is Nothing Then
                If posItem.Amount > 0 Then
                    ' Example: amount 1000 with Bid 0 leaves the buttons disabled until a bid
                    ' arrives. The Else branch is unreachable here, since zero was handled
                    ' above.
                    enable = (ccypair.Bid <> 0)
                ElseIf posItem.Amount < 0 Then
                    enable = (ccypair.Offer <> 0)
                Else
                    enable = False
                End If
            End If

            EnablePositionGridButtons(enable, posItem.Currency, posItem.PositionId, user.Session.userID, True)
        Else
            EnablePositionGridButtons(True, posItem.Currency, posItem.PositionId, user.Session.userID, True)
        End If

    End Sub
    ''' <summary>
    ''' Adds, updates or removes the position grid node for one position. The key used depends
    ''' on the trading mode, the grouping and whether the app runs in money-manager mode.
    ''' </summary>
    Public Sub UpdatePositionsDisplay(ByRef item As positionItem, ByVal user As Client)

        Try
            ' Example: in virtual mode the key is the PositionId. Otherwise it is the currency
            ' when grouped by pair, or the user's userID when grouped by user. IIf evaluates
            ' all branches, so item and user must both be non-null.
            Dim searchToken As String = IIf(ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = Utilities.TradingMode.Virtual, _
                                            item.PositionId, _
                                            IIf(_PositionGroupBy = PositionGroupBy.CurrencyPair, _
                                                item.Currency, _
                                                user.Session.userID)).ToString
            ' A virtual position with zero amount is closed. It is copied into the
            ' closed-position table first and then its node is removed, so its realized values
            ' survive removal.
            If item.Amount = 0 AndAlso ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = Utilities.TradingMode.Virtual Then
                'we remove all virtual closeditems
                UpdateClosedPositionsDisplay(item)
                Dim virtualnode As HierarchicalGridNode = GetNode(_positionGrid.Nodes, _positionGrid.Columns(_ID & _positionGrid.Name).Index, searchToken)
                ' If the node was already removed or never added, there is nothing more to do.
                If virtualnode Is Nothing Then Exit Sub
                _positionGrid.Nodes.Remove(virtualnode)
            Else
                'update or add user:currency nodes, group by user
                If _PositionGroupBy = PositionGroupBy.User AndAlso TypeOf user Is MoneyManagerClient Then Exit Sub


                ' Searches only the top level, in the ID column, so child nodes never match
                ' here.
                Dim userNode As HierarchicalGridNode = GetNode(_positionGrid.Nodes, _positionGrid.Columns(_ID & _positionGrid.Name).Index, searchToken)
                'if grouped by user
                'user node contains ALL children, including positions of the user himself
                If ClsGlobalConfig.Mode = UserModeType.MoneyManager Then
                    If userNode Is Nothing Then
                        ' New top-level node: the visible first column and the ID column both
                        ' get the grouping key, and SortGrid keeps top-level nodes in
                        ' ascending order.
                        userNode = _positionGrid.Nodes.Add(String.Empty, _
                                                           IIf(_PositionGroupBy = PositionGroupBy.CurrencyPair, item.Currency, user.Session.userID).ToString, _
                                                           "", "", "", "", "", "", "")
                        userNode.Cells(_ID & _positionGrid.Name).Value = IIf(_PositionGroupBy = PositionGroupBy.CurrencyPair, item.Currency, user.Session.userID).ToString
                        userNode.Cells(_CLOSEPOSITION & _positionGrid.Name).Value = My.Resources.closeposition
                        SortGrid(_positionGrid) 'sort ascending
                    End If

                    'add updated position
                    If TypeOf user Is MoneyManagerClient Then
                        If _PositionGroupBy = PositionGroupBy.CurrencyPair Then
                            ' When grouped by pair, the money manager's own aggregate values
                            ' go straight into the currency node. The take-profit and
                            ' stop-loss rates are passed as 0, so they show n/a.
                            UpdatePositionNode(userNode, item.Currency, item.Amount, item.Vwap, item.UnrealizedTerm, _
                                                    item.UnrealizedHome, GetUnrealizedInPips(item), item.MarginRequirement, _
                                                    item.ProfitTerm, item.ProfitHome, 0, 0)
                        Else
                            'user node always uses home values
                            UpdatePositionNode(userNode, item.Currency, UNSET_VALUE, Decimal.MinValue, UNSET_VALUE, _
                                                    UNSET_VALUE, UNSET_VALUE, item.MarginRequirement, _
                                                    UNSET_VALUE, user.PositionTracker.Realized, 0, 0)
                        End If
                    Else

                        ' Child nodes use the opposite key to their parent. Under a currency
                        ' node the child is a user ID, and under a user node the child is a
                        ' currency.
                        searchToken = IIf(_PositionGroupBy = PositionGroupBy.CurrencyPair, user.Session.userID, item.Currency).ToString
                        ' When grouped by user, the user node shows that user's margin used
                        ' and total realized home profit. Amount, VWAP and the unrealized
                        ' values are set to n/a.
                        If _PositionGroupBy <> PositionGroupBy.CurrencyPair Then
                            'update user node on every position change, even in groupbyccypair
                            'we need this as an option in case user wants to see their used for margin / realized balance
                            ' but we do'nt need this format update because it will override that row
                            UpdatePositionNode(userNode, item.Currency, UNSET_VALUE, Decimal.MinValue, Nothing, _
                                                    UNSET_VALUE, Nothing, user.UsedForMargin, _
                                                    UNSET_VALUE, user.PositionTracker.TotalRealizedInHome, 0, 0)
                        End If

                        ' The child is found by the visible currency/user column rather than
                        ' the ID column, though both hold the same key once AddNode's caller
                        ' fills them.
                        Dim posNode = GetNode(userNode.Nodes, _positionGrid.Columns(_CURRENCY & _positionGrid.Name).Index, searchToken)


                        'index of nodes in node collection of position or order grid
                        If posNode Is Nothing Then
                            'If user node was clicked into expanded mode, childs can be added to the node 
                            posNode = AddNode(userNode, item, user)
                            ' AddNode leaves the key cells empty, so they are filled here.
                            ' Later updates can then find this child through GetNode.
                            posNode.Cells(_positionGrid.Columns(_CURRENCY & _positionGrid.Name).Index).Value = IIf(_PositionGroupBy = PositionGroupBy.CurrencyPair, user.Session.userID, item.Currency).ToString
                            posNode.Cells(_positionGrid.Columns(_ID & _positionGrid.Name).Index).Value = IIf(_PositionGroupBy = PositionGroupBy.CurrencyPair, user.Session.userID, item.Currency).ToString
                            posNode.Cells(_positionGrid.Columns(_CLOSEPOSITION & _positionGrid.Name).Index).Value = My.Resources.closeposition
                        Else
                            'update if found
                            UpdatePositionNode(posNode, item.Currency, item.Amount, item.Vwap, item.UnrealizedTerm, _
                                                item.UnrealizedHome, GetUnrealizedInPips(item), item.MarginRequirement, _
                                                item.ProfitTerm, item.ProfitHome, _
                                                item.TakeProfitProtectionRate, item.StopLossProtectionRate)
                        End If
                    End If
                Else
                    ' Outside money-manager mode the grid is flat. There is one node per
                    ' currency, or per position ID in virtual mode, and it holds the position
                    ' values directly.
                    If userNode Is Nothing Then
                        userNode = New HierarchicalGridNode
                        _positionGrid.Nodes.Add(userNode)
                        'need to add user node with user info because grid is not grouped by user as in moneymanger
                        userNode.Cells(_ID & _positionGrid.Name).Value = IIf(ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = Utilities.TradingMode.Virtual, _
                                                                        item.PositionId, _
                                                                        item.Currency)

                        ' These seed values are overwritten straight away by
                        ' UpdatePositionNode below.
                        userNode.Cells(_CURRENCY & _positionGrid.Name).Value = item.Currency
                        userNode.Cells("amount" & _positionGrid.Name).Value = item.Amount
                        userNode.Cells(_VWAP & _positionGrid.Name).Value = item.Vwap
                    End If

                    'add updated position
                    UpdatePositionNode(userNode, item.Currency, item.Amount, item.Vwap, item.UnrealizedTerm, _
                                               item.UnrealizedHome, GetUnrealizedInPips(item), item.MarginRequirement, _
                                               item.ProfitTerm, item.ProfitHome, _
                                               item.TakeProfitProtectionRate, item.StopLossProtectionRate)

                    'need to set the user actionbuton texts here as they can change from "close" to "close and change"
                    userNode.Cells(_CLOSEPOSITION & _positionGrid.Name).Value = My.Resources.closeposition
                    ' The protect button text is set on every update, alongside the close
                    ' text.
                    userNode.Cells(_PROTECTPOSITION & _positionGrid.Name).Value = My.Resources.protectordertext
                    ' Sorting is requested only in this flat branch. Money-manager nodes are
                    ' sorted only when a new top-level node is created.
                    _sortPositionGridTask.Execute()
                End If
            End If
        Catch ex As Exception
            ' Failures are logged and swallowed, so one bad update can leave a node partly
            ' written without stopping later updates.
            logger.AddLine(logger.MessageType.LogError, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an empty child under the given node and fills its value cells from the position.
    ''' Key cells are left for the caller to set.
    ''' </summary>
    Private Function AddNode(ByVal n As HierarchicalGridNode, ByVal position As positionItem, ByVal user As Client) As HierarchicalGridNode
        'the parent node holds the data of the most current item added
        'this is needed when you switch grids
        Dim newNode = n.Nodes.Add(String.Empty)

        ' Home unrealized is taken from the position, so a newly added child shows it
        ' straight away.
        UpdatePositionNode(newNode, position.Currency, position.Amount, position.Vwap, position.UnrealizedTerm, _
                           position.UnrealizedHome, GetUnrealizedInPips(position), position.MarginRequirement, _
                           position.ProfitTerm, position.ProfitHome, position.TakeProfitProtectionRate, _
                           position.StopLossProtectionRate)


        Return newNode
    End Function

    ''' <summary>
    ''' Writes all value cells of one node. Sentinels become the "n/a" resource: UNSET_VALUE for
    ''' amounts and profits, Decimal.MinValue for VWAP, Nothing for the nullable values, and 0
    ''' for take-profit and stop-loss rates.
    ''' </summary>
    Private Sub UpdatePositionNode(ByVal n As HierarchicalGridNode, ByVal ccyPair As String, ByVal amount As Double, _
                                       ByVal vwap As Decimal, ByVal unrealizedTerm As Double?, ByVal UnrealizedHome As Double, _
                                       ByVal UnrealizedPips As Double?, ByVal MarginRequirement As Double, _
                                       ByVal ProfitTerm As Double, ByVal ProfitHome As Double, ByVal takeProfitRate As Decimal, _
                                       ByVal stopLossRate As Decimal)

        Dim columnIndex As Integer
        Dim cell As DataGridViewCell

        Dim unrealizedpipsValue As String
        ' Pips with a fraction get four decimals, for example 25.5 becomes "25.5000". Whole
        ' values keep their plain ToString form, for example 25 stays "25".
        If Not UnrealizedPips.HasValue Then
            unrealizedpipsValue = My.Resources.na
        ElseIf UnrealizedPips.ToString.Contains(".") Then
            unrealizedpipsValue = Format(UnrealizedPips, "###,###.0000")
        Else
            unrealizedpipsValue = UnrealizedPips.ToString
        End If

        ' Term amounts carry the symbol of the pair's term currency, while home amounts below
        ' use the active client's home currency.
        n.Cells(_positionGrid.Columns(_UNREALIZEDTERM & _positionGrid.Name).Index).Value = _
                IIf(Not unrealizedTerm.HasValue, _
                    My.Resources.na, _
                    FormatCurrencyDollars(TermCurrency(ccyPair), unrealizedTerm))
        n.Cells(_positionGrid.Columns("amount" & _positionGrid.Name).Index).Value = _
                IIf(amount = UNSET_VALUE, _
                    My.Resources.na, _
                    amount)
        n.Cells(_positionGrid.Columns(_VWAP & _positionGrid.Name).Index).Value = _
                    IIf(vwap = Decimal.MinValue, _
                        My.Resources.na, _
                        vwap)
        n.Cells(_positionGrid.Columns(_UNREALIZEDHOME & _positionGrid.Name).Index).Value = _
                IIf(UnrealizedHome = UNSET_VALUE, _
                    My.Resources.na, _
                    FormatCurrencyDollars(ClsGlobalConfig.ClientManager.ActiveClient.HomeCurrency, UnrealizedHome))
        n.Cells(_positionGrid.Columns(_UNREALIZEDHOMEPIP & _positionGrid.Name).Index).Value = unrealizedpipsValue
        n.Cells(_positionGrid.Columns(_MARGINREQUIREMENT & _positionGrid.Name).Index).Value = _
                IIf(MarginRequirement = UNSET_VALUE, _
                    My.Resources.na, _
                    MarginRequirement)
        n.Cells(_positionGrid.Columns(_PROFITLOSS & _positionGrid.Name).Index).Value = _
                IIf(ProfitTerm = UNSET_VALUE, _
                    My.Resources.na, _
                    FormatCurrencyDollars(TermCurrency(ccyPair), ProfitTerm))
        n.Cells(_positionGrid.Columns(_PROFITLOSSHOME & _positionGrid.Name).Index).Value = _
                IIf(ProfitHome = UNSET_VALUE, _
                    My.Resources.na, _
                    FormatCurrencyDollars(ClsGlobalConfig.ClientManager.ActiveClient.HomeCurrency, ProfitHome))

        n.Cells(_positionGrid.Columns(_TAKEPROFITRATE & _positionGrid.Name).Index).Value = _
                IIf(takeProfitRate = 0D, _
                    My.Resources.na, _
                    takeProfitRate)

        n.Cells(_positionGrid.Columns(_STOPLOSSRATE & _positionGrid.Name).Index).Value = _
                IIf(Equals(stopLossRate, 0D), _
                    My.Resources.na, _
                    stopLossRate)


        ' Only the two button cells are redrawn explicitly, so their text or enabled state
        ' shows without waiting for a full grid repaint.
        columnIndex = _positionGrid.Columns(_PROTECTPOSITION & _positionGrid.Name).Index
        cell = n.Cells(columnIndex)
        If IsCellVisibleInGrid(cell) Then
            _positionGrid.InvalidateCell(cell)
        End If

        columnIndex = _positionGrid.Columns(_CLOSEPOSITION & _positionGrid.Name).Index
        cell = n.Cells(columnIndex)
        If IsCellVisibleInGrid(cell) Then
            _positionGrid.InvalidateCell(cell)
        End If
    End Sub

    ''' <summary>
    ''' A cell with a negative row or column index is not shown as a grid row, so it is skipped
    ''' rather than invalidated.
    ''' </summary>
    Private Function IsCellVisibleInGrid(ByVal cell As DataGridViewCell) As Boolean
        Return (cell.ColumnIndex > -1 And cell.RowIndex > -1)
    End Function

    ''' <summary>
    ''' Returns the first node whose cell in colIndex has the same text as token. With
    ''' callRecursively it searches children depth-first when a node does not match itself.
    ''' </summary>
    Public Function GetNode(ByVal c As HierarchicalGridNodeCollection, ByVal colIndex As Integer, ByVal token As String, Optional callRecursively As Boolean = False) As HierarchicalGridNode
        Dim ret As HierarchicalGridNode = Nothing
        Try
            For Each n As HierarchicalGridNode In c
                ' A node whose cell value is Nothing throws on ToString. The error is logged
                ' and Nothing is returned, even if a later node would have matched.
                If n.Cells(colIndex).Value.ToString() = token Then
                    ret = n
                    Exit For
                ElseIf callRecursively AndAlso n.HasChildren Then
                    Dim chretnode = GetNode(n.Nodes, colIndex, token, True)
                    If Not chretnode Is Nothing Then
                        ret = chretnode
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            logger.AddLine(logger.MessageType.LogError, ex.ToString)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Returns unrealized profit in pips, or Nothing when the instrument is unknown,
    ''' UnrealizedTerm is missing, the amount is zero, or the closing price is zero.
    ''' </summary>
    Private Function GetUnrealizedInPips(ByRef item As positionItem) As Double?
        ' Get the instrument
        Dim instrument = ClsGlobalConfig.InstrumentModelManager.GetCurrency(item.Currency)
        Dim unrealizedPips As Double? = Nothing

        If Not instrument Is Nothing Then
            'update unrealized in pips
            Dim unrealizedTerm = item.UnrealizedTerm
            If unrealizedTerm.HasValue AndAlso item.Amount <> 0 Then
                If item.Amount > 0 Then
                    If instrument.Bid <> 0 Then
                        ' A long position closes at the bid. Example: Vwap 1.1000, Bid 1.1025
                        ' and PipLocation 4 give 0.0025 × 10^4 = 25 pips.
                        unrealizedPips = Convert.ToDouble(instrument.Bid - item.Vwap) * (Math.Pow(10, instrument.PipLocation))
                    End If
                ElseIf item.Amount < 0 Then
                    If instrument.Offer <> 0 Then
                        ' A short position closes at the offer. Example: Vwap 1.1000, Offer
                        ' 1.0980 and PipLocation 4 give 0.0020 × 10^4 = 20 pips, and a rising
                        ' offer turns the result negative.
                        unrealizedPips = Convert.ToDouble(item.Vwap - instrument.Offer) * (Math.Pow(10, instrument.PipLocation))
                    End If
                End If
            End If
        End If
        Return unrealizedPips
    End Function
#End Region

    ''' <summary>
    ''' Appends or refreshes a closed-position row, then applies its row style and updates the
    ''' closed-position count.
    ''' </summary>
    Private Sub UpdateClosedPositionsDisplay(ByVal item As positionItem)

        ' The array is sized to the table's column count. Only the first five slots are
        ' filled, and the rest stay Nothing.
        Dim values(_closedPositionTable.Columns.Count - 1) As Object
        values(0) = item.PositionId
        values(1) = item.Currency
        values(2) = FormatCurrencyDollars(TermCurrency(item.Currency), item.ProfitTerm)
        values(3) = item.ProfitTerm
        values(4) = FormatCurrencyDollars(ClsGlobalConfig.ClientManager.ActiveClient.HomeCurrency, item.ProfitHome)

        _closedPositionTable.BeginLoadData()
        ' With a primary key on the table, LoadDataRow updates the row with the same key or
        ' else adds a new one. True accepts the change so the row is not left pending.
        _closedPositionTable.LoadDataRow(values, True)
        _closedPositionTable.EndLoadData()

        ' The style is chosen from the raw term profit, which is why values(3) keeps the
        ' unformatted number beside the formatted text.
        ChangeClosedPositionGridStyle(item.PositionId, item.ProfitTerm)

        ShowNumberOfClosedPositions()

    End Sub

    Private Function FormatCurrencyDollars(ByVal ccy As String, ByVal dollars As Double?) As String
        ' CurrencySymbol supplies a Unicode code point that becomes the prefix. Example: an
        ' amount of 1234567.891 is formatted as "1,234,567.89" after the symbol.
        Dim sccy As String = Char.ConvertFromUtf32(CurrencySymbol(ccy))
        Return sccy & String.Format("{0:#,###,###,###0.00}", dollars)
    End Function


#Region "Summary Grid"

    ''' <summary>
    ''' Rebuilds the summary row of one currency pair from its long and short totals, or deletes
    ''' it when both sides are flat.
    ''' </summary>
    Public Sub UpdateSummaryDisplay(ByVal sinfo As SummaryInfo)

        Try
            Dim ccyPair As String = sinfo.LongPositions.Currency
            Dim user = ClsGlobalConfig.ClientManager.ActiveClient
            ' Find needs the table's primary key on the currency column. If nothing is found,
            ' a detached new row is prepared; it only enters the table through LoadDataRow
            ' below.
            Dim row As DataRow = _summaryTable.Rows.Find(ccyPair)
            Dim unrealTerm As Double
            Dim uhome As Double


            'create a new row if needed
            If row Is Nothing Then
                row = _summaryTable.NewRow()
                row.Item(_CURRENCY & _summaryGrid.Name) = ccyPair
                row.Item("closeBuy" & _summaryGrid.Name) = My.Resources.closebuy
                row.Item("closeSell" & _summaryGrid.Name) = My.Resources.closesell
            End If

            'This row possibly needs to get hidden for summary.
            'But the interest module needs the information
            row.Item("buyamount" & _summaryGrid.Name) = 0
            row.Item("buy" & _VWAP & _summaryGrid.Name) = 0
            row.Item("buy" & _UNREALIZEDTERM & _summaryGrid.Name) = 0
            row.Item("sellamount" & _summaryGrid.Name) = 0
            row.Item("sell" & _VWAP & _summaryGrid.Name) = 0
            row.Item("sell" & _UNREALIZEDTERM & _summaryGrid.Name) = 0


            'update the row if there is a long or short position
            If sinfo.LongPositions.Amount <> 0 OrElse sinfo.ShortPositions.Amount <> 0 Then

                'update summary grid
                row.Item("buyamount" & _summaryGrid.Name) = sinfo.LongPositions.Amount
                ' The stored Vwap is divided by the amount to get the displayed rate, for
                ' example 110,000 / 100,000 = 1.1. IIf evaluates both branches, so the
                ' division also runs when the amount is 0, but the 0 branch is the value
                ' stored.
                row.Item("buy" & _VWAP & _summaryGrid.Name) = IIf(sinfo.LongPositions.Amount = 0, 0, Convert.ToDouble(sinfo.LongPositions.Vwap) / sinfo.LongPositions.Amount)

                'because row.additem does not support nullable types we do it here for the moment and write it back later
                'this to bypass the check for NULL values in ".Add(Of T)"
                If sinfo.LongPositions.UnrealizedTerm.HasValue Then
                    unrealTerm = sinfo.LongPositions.UnrealizedTerm.Value
                    ' A zero result gets plain symbol-and-amount text, while other values get
                    ' FormatUnrealized, which appends the term currency code.
                    row.Item("buy" & _UNREALIZEDTERM & _summaryGrid.Name) = IIf(unrealTerm = 0, FormatCurrencyDollars(TermCurrency(ccyPair), 0), FormatUnrealized(unrealTerm, ccyPair))
                Else
                    row.Item("buy" & _UNREALIZEDTERM & _summaryGrid.Name) = My.Resources.norate
                End If


                uhome = sinfo.LongPositions.UnrealizedHome
                ' UNSET_VALUE in the home unrealized means no rate is available, so "no rate"
                ' is shown instead of an amount.
                row.Item("buy" & _UNREALIZEDHOME & _summaryGrid.Name) = IIf(UNSET_VALUE = uhome, My.Resources.norate, IIf(uhome = 0, FormatCurrencyDollars(user.HomeCurrency, 0), FormatCurrencyDollars(user.HomeCurrency, uhome)))
                row.Item("buy" & _PROFITLOSSHOME & _summaryGrid.Name) = IIf(sinfo.LongPositions.ProfitHome = 0, _
                                                                    FormatCurrencyDollars(user.HomeCurrency, 0), _
                                                                    FormatCurrencyDollars(user.HomeCurrency, sinfo.LongPositions.ProfitHome))

                row.Item("sellamount" & _summaryGrid.Name) = sinfo.ShortPositions.Amount
                row.Item("sell" & _VWAP & _summaryGrid.Name) = IIf(sinfo.ShortPositions.Amount = 0, 0, Convert.ToDouble(sinfo.ShortPositions.Vwap) / sinfo.ShortPositions.Amount)
                row.Item("sell" & _PROFITLOSSHOME & _summaryGrid.Name) = IIf(sinfo.ShortPositions.ProfitHome = 0, FormatCurrencyDollars(user.HomeCurrency, 0), FormatCurrencyDollars(user.HomeCurrency, sinfo.ShortPositions.ProfitHome))

                If sinfo.ShortPositions.UnrealizedTerm.HasValue Then
                    unrealTerm = sinfo.ShortPositions.UnrealizedTerm.Value
                    row.Item("sell" & _UNREALIZEDTERM & _summaryGrid.Name) = IIf(unrealTerm = 0, FormatCurrencyDollars(TermCurrency(ccyPair), 0), FormatUnrealized(unrealTerm, ccyPair))
                Else
                    row.Item("sell" & _UNREALIZEDTERM & _summaryGrid.Name) = My.Resources.norate
                End If


                uhome = sinfo.ShortPositions.UnrealizedHome
                row.Item("sell" & _UNREALIZEDHOME & _summaryGrid.Name) = IIf(UNSET_VALUE = uhome, My.Resources.norate, IIf(uhome = 0, FormatCurrencyDollars(user.HomeCurrency, 0), FormatCurrencyDollars(user.HomeCurrency, uhome)))

                ' need to update here, as the datarow.item adding above doesn't handle nullables
                _summaryTable.BeginLoadData()
                ' Writing ItemArray through LoadDataRow adds a new row to the table, or
                ' overwrites the one with the same pair, and accepts the change in one step.
                _summaryTable.LoadDataRow(row.ItemArray, True)
                _summaryTable.EndLoadData()

                'only update grid style if it's needed
                ChangeSummaryPositionGridStyle(ccyPair)

            Else

                'remove summary item
                row.Delete()
            End If

        Catch ex As Exception
            logger.AddLine(logger.MessageType.LogError, ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Formats an unrealized amount in the pair's term currency as symbol, then amount, then
    ''' the code in brackets. Example: 1234.5 becomes the symbol, "1,234.50", then " (" +
    ''' TermCurrency(ccyPair) + ")".
    ''' </summary>
    Private Function FormatUnrealized(ByVal number As Double, ByVal ccyPair As String) As String
        Dim sccy As String = Char.ConvertFromUtf32(CurrencySymbol(TermCurrency(ccyPair)))

        Dim str As New Text.StringBuilder(sccy)
        str.AppendFormat("{0:#,###,###,###0.00}", number)
        str.Append(" (")
        str.Append(TermCurrency(ccyPair))
        str.Append(")")

        Return str.ToString
    End Function

#End Region


#Region "Grid general"

    ''' <summary>
    ''' Clearing the Tag removes the "USERCONFIG" mark that ChangePositionGroupBy sets on the
    ''' margin column when grouping by user.
    ''' </summary>
    Private Sub HideGridColumn(ByVal grid As Nevron.UI.WinForm.Controls.NDataGridView, ByVal columnname As String)
        grid.Columns(columnname).Visible = False
        grid.Columns(columnname).Tag = Nothing
    End Sub

#End Region
End Class
