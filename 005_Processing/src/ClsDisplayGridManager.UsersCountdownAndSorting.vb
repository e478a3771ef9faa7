Imports Utilities
Imports Foundation
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports TradeBaseClasses
Imports HierarchicalGrid
Imports System.Threading
Imports System.Linq
Imports Processing.Extensions
Imports Processing.ClsDisplayGridManager
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports System.ComponentModel
Imports Views

Partial Public Class ClsDisplayGridManager
    Implements IPresenter

#Region "Private Declarations"

    Private Delegate Sub CreateUserRowDelegate(ByVal acct As Client)
    Private Delegate Sub UpdateLeverageTableDelegate(ByVal cleartable As Boolean)
    Private Delegate Sub mydelegate(ByVal selected As Boolean, ByVal columnname As String)

#End Region

#Region "Users Display"

    ''' <summary>
    ''' Builds the users grid and display.
    ''' </summary>
    ''' <param name="panel">The panel.</param>
    ''' <param name="usersgrid">The _usersgrid.</param>
    Public Sub BuildUsersDisplay(ByVal panel As NDockingPanel, ByRef usersgrid As NDataGridView)
        Try
            _usersGrid = usersgrid
            HideFromContextMenu(_usersGrid)
            ' Once the columns exist, a later call keeps the new grid reference and hides it from
            ' the context menu, but gives it no DataSource or click handler. So the handler is
            ' attached only on the first build.
            If _usersTable.Columns.Count > 0 Then
                Exit Sub
            End If
            Dim list(2) As DataColumn
            ' Two text columns: the account's user ID and the logon/logoff label shown as the
            ' clickable cell.
            list(0) = New DataColumn(Utils._ACCOUNT & _usersGrid.Name, GetType(String))
            list(1) = New DataColumn("logon" & _usersGrid.Name, GetType(String))
            For n As Integer = 0 To 1
                _usersTable.Columns.Add(list(n))
            Next n
            Dim column(0) As DataColumn
            column(0) = list(0)
            ' Keying on the account column is what lets LoadDataRow in CreateUserRow update an
            ' account's existing row instead of adding a duplicate.
            _usersTable.PrimaryKey = column
            ' The grid binds through a DataView, so rows loaded into _usersTable later appear
            ' without rebinding.
            Dim usersview As New DataView(_usersTable)
            _usersGrid.DataSource = usersview
            AddHandler _usersGrid.CellContentClick, AddressOf NewAccountLoggingOn
        Catch ex As System.Exception
            logger.AddLine(logger.MessageType.Exception, "Exception in clsDisplayGridManager/BuildUsersDisplay: " & ex.Message + vbCrLf + ex.StackTrace)

        End Try
    End Sub

    Private Sub NewAccountLoggingOn(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Dim rowisel As Integer = _usersGrid.SelectedCells(0).RowIndex
        ' Header clicks (row -1) and clicks in the account column (index 0) do nothing. The row
        ' used below is the selected cell's row, not e.RowIndex.
        If e.RowIndex = -1 OrElse e.ColumnIndex = 0 Then Exit Sub

        Dim acctname As String = _usersGrid.Item("logon" & _usersGrid.Name, rowisel).Value.ToString()

        Dim clientname As String

        ' A logoff label marks the active client's row, so the target becomes the ClientSelector
        ' session's user. Any other row targets its own account.
        If acctname = My.Resources.Resources.logoff Then
            clientname = ClsGlobalConfig.ClientManager.ClientSelector.Session.userID
        Else
            Dim cell As DataGridViewCell = _usersGrid.Item(Utils._ACCOUNT & _usersGrid.Name, rowisel)
            clientname = cell.Value.ToString()
        End If
        Dim m As ClientManager = ClsGlobalConfig.ClientManager
        ' Switching happens only when the target differs from the active client, so clicking the
        ' active row's label again changes nothing.
        If m.ActiveClient.Session.userID <> clientname Then
            m.SwitchUsers(clientname)
        End If
    End Sub

    ''' <summary>
    ''' The row from NewRow is never added to the table. Only its ItemArray is used. With the
    ''' account column as primary key, LoadDataRow overwrites a row with the same user ID or appends
    ''' a new one. Calling it twice for the same account leaves one row, labelled for whether that
    ''' account is active now.
    ''' </summary>
    Public Sub CreateUserRow(ByVal acct As Client)
        Dim row As DataRow = _usersTable.NewRow
        row(Utils._ACCOUNT & _usersGrid.Name) = acct.Session.userID
        If ClsGlobalConfig.ClientManager.ActiveClient Is acct Then
            row("logon" & _usersGrid.Name) = My.Resources.Resources.logoff
        Else
            row("logon" & _usersGrid.Name) = My.Resources.Resources.logon
        End If

        ' BeginLoadData suspends notifications and constraints during the load. EndLoadData
        ' restores them, after which any row errors are logged.
        _usersTable.BeginLoadData()
        _usersTable.LoadDataRow(row.ItemArray, True)
        _usersTable.EndLoadData()
        Utils.LogTableErrors(_usersTable)
    End Sub

    Public Sub LoadUsers(ByVal accts As Dictionary(Of String, IClient))
        Try
            ' Each IClient is cast to Client. A value of another type throws, and the catch logs
            ' it and skips that and all later accounts.
            For Each acct As Client In accts.Values
                CreateUserRow(acct)
            Next acct
        Catch e As System.Exception
            logger.AddLine(logger.MessageType.Exception, e.ToString)
        End Try
    End Sub

    Public ReadOnly Property UsersTable As DataTable
        Get
            Return _usersTable
        End Get
    End Property

    Public Sub Dispose() Implements IPresenter.Dispose
    End Sub
#End Region

#Region "GtsCountDown"
    ' Used for display of &gts countdown in order grid
    Private Class GtsCountDown
        ''' <summary>
        ''' Works as a set of order IDs, with each key stored as its own value. Re-adding an ID
        ''' overwrites it without changing the count.
        ''' </summary>
        Private _gtsHash As New Hashtable
        Private _gtsTimer As New System.Windows.Forms.Timer
        Private _tradeTable As DataTable

        ''' <summary>
        ''' _tradeTable needs a primary key on the order ID, because GtsTick looks rows up with
        ''' Rows.Find.
        ''' </summary>
        Sub New(ByRef tradeTable As DataTable)
            _tradeTable = tradeTable
            ' A one-second WinForms timer runs on the UI thread, so each tick takes exactly one
            ' second off every tracked order.
            _gtsTimer.Interval = 1000
            AddHandler _gtsTimer.Tick, AddressOf GtsTick
        End Sub

        Sub AddGTSOrder(ByVal oid As String)
            _gtsHash(oid) = oid
            ' The timer starts only on the transition from zero to one tracked order.
            If _gtsHash.Count = 1 Then _gtsTimer.Start()
        End Sub

        Sub RemoveGTSOrder(ByVal oid As String)
            _gtsHash.Remove(oid)
            ' Removing the last tracked order stops the timer, so it does not tick when no order
            ' is tracked.
            If _gtsHash.Count = 0 Then _gtsTimer.Stop()
        End Sub

        Private Sub GtsTick(ByVal sender As Object, ByVal e As EventArgs)
            Dim enumerator As IDictionaryEnumerator = _gtsHash.GetEnumerator()
            Dim notfoundcount As Integer = 0
            While (enumerator.MoveNext()) 'Key = enumerator.Key, Value = enumerator.Value.
                Dim row As DataRow = _tradeTable.Rows.Find(enumerator.Value)
                If row IsNot Nothing Then
                    Dim expir As String = row(_EXPIRATION & "Orders").ToString()

                    ' The expiration text is read as "<number> <seconds word>". For example, "5 …"
                    ' becomes 4, and "4 " plus BaseOrderType.Seconds is written back. A first
                    ' token that is not an integer makes CInt throw.
                    Dim num As Integer = CInt(expir.Split(" "c)(0)) - 1
                    row(OrdersExpirationIndex) = num & " " & BaseOrderType.Seconds
                    _tradeTable.BeginLoadData()
                    ' The changed row is reloaded through the table's primary key so the grid sees
                    ' the update.
                    _tradeTable.LoadDataRow(row.ItemArray, True)
                    _tradeTable.EndLoadData()
                Else
                    notfoundcount += 1
                End If
            End While
            ' Tracking is dropped only when none of the tracked orders are found. If only some are
            ' missing, those IDs stay in the set and are looked up again every tick.
            If notfoundcount = _gtsHash.Count Then
                _gtsHash.Clear()
                _gtsTimer.Stop()
            End If

        End Sub

    End Class
#End Region

#Region "Close All"

    Private Delegate Sub ShowOpenOrdersDelegate()
    Private Delegate Sub ShowNumPositionsDelegate()
    Private Delegate Sub ShowNumClosedPositionsDelegate()

    Public Property CloseAllSelected As Boolean
        Get
            Return _closeAllSelected
        End Get
        Set(ByVal value As Boolean)
            _closeAllSelected = value
        End Set
    End Property

#End Region

#Region "Position Grid Sorting Helper Functions"

    ''' <summary>
    ''' Applies only to the profit/loss and unrealized columns. Every other column gets Handled =
    ''' False and keeps the grid's default sort. Checks run in order: same reference, Nothing, equal
    ''' text, then numeric parse. A Nothing cell always sorts before a non-Nothing one.
    ''' </summary>
    Private Sub _positionGrid_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles _positionGrid.SortCompare
        If (isManuallySortedPositionColumn(e.Column.HeaderText)) Then
            If (e.CellValue1 Is e.CellValue2) Then
                e.SortResult = 0
                e.Handled = True
                Return
            End If

            If (e.CellValue1 Is Nothing) Then
                e.SortResult = -1
                e.Handled = True
                Return
            End If

            If (e.CellValue2 Is Nothing) Then
                e.SortResult = 1
                e.Handled = True
                Return
            End If

            If (e.CellValue1.ToString() = e.CellValue2.ToString()) Then
                e.SortResult = 0
                e.Handled = True
                Return
            End If

            ' These need to be nullable, otherwise you cannot check for them to be nothing.
            Dim value1 As Double? = retrieveDoubleFromCellValue(e.CellValue1)
            Dim value2 As Double? = retrieveDoubleFromCellValue(e.CellValue2)

            ' If neither value parses, the cell texts are compared. If only one parses, the
            ' unparsed value sorts first.
            Dim stringComparison As Boolean = Not value1.HasValue And Not value2.HasValue
            If (stringComparison) Then
                Dim value1str As String = e.CellValue1.ToString()
                Dim value2str As String = e.CellValue2.ToString()
                e.SortResult = String.Compare(value1str, value2str)
            ElseIf (Not value1.HasValue) Then
                e.SortResult = -1
            ElseIf (Not value2.HasValue) Then
                e.SortResult = 1
            Else
                ' Sorting as numbers puts "9" before "10.5", where a text sort would put "10.5"
                ' first.
                e.SortResult = value1.Value.CompareTo(value2.Value)
            End If
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

#Region "Manual sort code"

    ''' <summary>
    ''' Returns True if headerText matches the header of any of the five manually sorted position
    ''' columns. All five must exist in _positionGrid under prefix plus grid name.
    ''' </summary>
    Private Function isManuallySortedPositionColumn(ByVal headerText As String) As Boolean
        If (_positionGrid.Columns(_UNREALIZEDHOME & _positionGrid.Name).HeaderText <> headerText) Then
            If (_positionGrid.Columns(_UNREALIZEDTERM & _positionGrid.Name).HeaderText <> headerText) Then
                If (_positionGrid.Columns(_UNREALIZEDHOMEPIP & _positionGrid.Name).HeaderText <> headerText) Then
                    If (_positionGrid.Columns(_PROFITLOSS & _positionGrid.Name).HeaderText <> headerText) Then
                        If (_positionGrid.Columns(_PROFITLOSSHOME & _positionGrid.Name).HeaderText <> headerText) Then
                            Return False
                        End If
                    End If
                End If
            End If
        End If
        Return True
    End Function

    Private Function retrieveDoubleFromCellValue(ByVal value As Object) As Double?
        ' Values that are already Double skip string parsing.
        If (TypeOf (value) Is Double) Then
            Return CDbl(value)
        End If

        Dim cellText As String = value.ToString
        If (String.IsNullOrEmpty(cellText)) Then
            Return Nothing
        End If

        ' One leading character that is neither a digit nor "-" is dropped, such as a currency
        ' symbol. So "$12.5" parses as 12.5, "-3.2" keeps its sign, and only the first character
        ' is ever stripped.
        If (Not IsNumeric(cellText(0))) Then
            If (cellText(0) <> "-") Then
                cellText = cellText.Substring(1)
            End If
        End If

        Dim result As Double
        Dim isParsed As Boolean = Double.TryParse(cellText, result)
        ' A failed parse becomes an empty Double?, which the sort handler places before numbers.
        Return IIf(isParsed, result, Nothing)
    End Function

#End Region

#End Region

#Region "Done Grid Sorting Helper Functions"

    ' Handles sort

    Private Sub _doneGrid_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles _doneGrid.SortCompare
        ' Only the commission column is sorted here. Every path, including the early returns and a
        ' caught exception, ends with Handled = True through the Finally.
        If (_doneGrid.Columns("commission" & _doneGrid.Name).HeaderText = e.Column.HeaderText) Then
            Try
                ' A Nothing value sorts before any other value, and two Nothing values count as
                ' equal.
                If (e.CellValue1 Is Nothing OrElse e.CellValue2 Is Nothing) Then
                    e.SortResult = If(e.CellValue1 Is e.CellValue2, 0, If(e.CellValue1 Is Nothing, -1, 1))
                    Return
                End If
                If (e.CellValue1.ToString() = e.CellValue2.ToString()) Then
                    e.SortResult = 0
                    Return
                End If

                ' A non-numeric first value sorts before the second. A non-numeric second value
                ' sorts after the first.
                If (IsNumeric(e.CellValue1.ToString()) = False) Then
                    e.SortResult = -1
                    Return
                End If
                If (IsNumeric(e.CellValue2.ToString()) = False) Then
                    e.SortResult = 1
                    Return
                End If
                Dim dval1 As Double = Double.Parse(e.CellValue1.ToString())
                Dim dval2 As Double = Double.Parse(e.CellValue2.ToString())
                ' Numerically equal text such as "1.0" and "1" falls through both tests, so
                ' SortResult stays 0.
                If (dval1 < dval2) Then
                    e.SortResult = -1
                    Return
                End If
                If (dval1 > dval2) Then
                    e.SortResult = 1
                    Return
                End If
            Catch ex As Exception
                logger.AddLine(logger.MessageType.Exception, "Exception in clsDisplayGridManager/SortCompare: " & ex.Message + vbCrLf + ex.StackTrace)
            Finally
                e.Handled = True
            End Try
        Else
            e.Handled = False
        End If
    End Sub
#End Region

End Class
