Imports Views
Imports Utilities
Imports OurControls
Imports Nevron.UI.WinForm.Controls
Imports Processing
Imports TradeBaseClasses
Imports Foundation

Partial Public Class InstrumentContainerCtrl
    Implements IInstrumentDisplayContainerView
    ''' <summary>
    ''' Returned by GetBestIntersectedTile when a dropped tile overlaps no other tile. Display
    ''' locations start at 1, so -1 can never be mistaken for a real slot.
    ''' </summary>
    Public Const NoIntersection = -1
    ''' <summary>
    ''' When False, removing an attached tile leaves the remaining tiles where they are instead
    ''' of reflowing the grid.
    ''' </summary>
    Private _relocateInstruments As Boolean = True
    ''' <summary>
    ''' Holds every RowCol ever handed out by GetRowColumnKey, so each row and column pair
    ''' always maps to the same key object. It is never cleared, so it grows to the largest grid
    ''' shape seen.
    ''' </summary>
    Private _rowColArr As ArrayList
    ''' <summary>
    ''' Last panel size that was acted on, so a Resize that does not change the size skips the
    ''' reflow. It starts empty, so the first real size always triggers one.
    ''' </summary>
    Private _panelSize As Size
    Public Event InstrumentContainerSizeChanged()
    Private _presenter As InstrumentDisplayContainerPresenter
    ''' <summary>
    ''' Tiles that have been detached from the panel. Count and ItemAt place them after all the
    ''' attached tiles.
    ''' </summary>
    Private _detachedInstruments As List(Of IInstrumentDisplayView)
    Private _instrumentTilePanel As NUIPanel
    ''' <summary>
    ''' Attached tiles by the grid cell SetLocation last placed them in.
    ''' </summary>
    Private _grid As Dictionary(Of RowCol, CurrencyCtrl)

    ''' <summary>
    ''' Pixel gap placed before the first row and column and between neighbouring tiles.
    ''' </summary>
    Private Const TILE_SPACING = 5

    ''' <summary>
    ''' Empties the position map and lays every attached tile out again in its current
    ''' row-then-column order. The order is kept while the grid reflows to the panel's current
    ''' width or to changed tile heights.
    ''' </summary>
    Private Sub RelocateAllCurrencies()
        If _grid IsNot Nothing Then
            _grid.Clear()
        End If

        ArrangeCurrencies(OrderedInstrumentTiles)
    End Sub

    ''' <summary>
    ''' Moves a tile to the 1-based slot position and pushes the others along. For example, with
    ''' tiles A, B, C, D, dropping A on slot 3 removes A to give B, C, D, then inserts it at
    ''' index 2 to give B, C, A, D.
    ''' </summary>
    Private Sub UpdateCurrencyLocation(tile As IInstrumentDisplayView, position As Integer)
        Dim tileList As IList(Of IInstrumentDisplayView) = OrderedInstrumentTiles()

        tileList.Remove(tile)
        tileList.Insert(position - 1, tile)

        ArrangeCurrencies(tileList)
    End Sub

    ''' <summary>
    ''' Renumbers each tile's DisplayLocation to its 1-based list index before placing it,
    ''' because SetLocation derives the row and column from that number. Layout is suspended so
    ''' the panel does not redraw once for every tile.
    ''' </summary>
    Private Sub ArrangeCurrencies(orderedTileList As IList(Of IInstrumentDisplayView))
        _instrumentTilePanel.SuspendLayout()
        For Each ctrl In orderedTileList
            ctrl.DisplayLocation = orderedTileList.IndexOf(ctrl) + 1
            SetLocation(ctrl)
        Next
        _instrumentTilePanel.ResumeLayout()
    End Sub

    Private Sub SetLocation(ByRef ctrl As CurrencyCtrl)
        'This is the arrangement algorithm. It probably doesn't work if different views are added.
        Dim heightAddedAbove As Integer
        Dim rc As RowCol
        Dim delta As Integer
        Dim ourPoint As Point
        Try
            Dim place, col As Integer
            Dim colCount, pnlWidth, hgap As Integer
            Dim ii As Integer
            pnlWidth = _instrumentTilePanel.Width  'the width of the panel
            ' Worked example: a panel 500 wide with tiles 120 wide gives hgap 20, so 480
            ' pixels hold 4 columns. DisplayLocation 6 gives ii 5, row 600\480 = 1, and col
            ' 600 Mod 480 = 120. X is then 120 + (5*120)\120 + 5 = 130, and the tile lands in
            ' grid cell (1, 1).
            hgap = pnlWidth Mod ctrl.Width      'must keep some room for a horizontal gap
            delta = ctrl.OriginalHeight                        '(only need to do this once)
            ii = ctrl.DisplayLocation - 1                '-1 makes our arrays zero based
            If ii < 0 Then Exit Sub                     'we have to account for the way VSPlitPanels handle deletes
            colCount = pnlWidth - hgap                  'this is the number of pixels needed to display the columns
            ' A panel narrower than one tile still gets a single column, so the division below
            ' never uses zero.
            If colCount < ctrl.Width Then colCount = ctrl.Width
            place = ii * ctrl.Width \ colCount  'the number of the row it goes into
            col = ii * ctrl.Width Mod colCount  'the x coordinate before adjustments
            ourPoint.X = col + TILE_SPACING * col \ ctrl.Width + TILE_SPACING
            ourPoint.Y = place * delta + TILE_SPACING * place + TILE_SPACING   'the y coordinate before adjustments
            rc = GetRowColumnKey(place, col \ ctrl.Width) 'so we can assign for use when we pick it up with a left arrow
            ctrl.GridCoordinates = rc
            _grid(rc) = ctrl

            ' In this column, tiles in earlier rows that show their full book are taller than
            ' OriginalHeight. That extra height pushes this tile down.
            heightAddedAbove = GetHeightAddedAbove(rc)
            ourPoint.Y += heightAddedAbove 'we need to add up the heights of the full books until we come to our row
            ' Subtracting the scroll offsets turns grid coordinates into client coordinates
            ' for the panel's current scroll position.
            ourPoint.X -= _instrumentTilePanel.HScroll.Value
            ourPoint.Y -= _instrumentTilePanel.VScroll.Value
            ctrl.Location = ourPoint
            _instrumentTilePanel.AutoScroll = True 'continuous scroll bars
        Catch ex As System.Exception
            logger.AddLine(logger.MessageType.DebugError, "Exception in clsCurrencyStorageManager/SetLocation: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps an existing panel rather than creating one, and reflows the tiles whenever that
    ''' panel is resized.
    ''' </summary>
    Public Sub New(panel As NUIPanel)
        _instrumentTilePanel = panel
        _grid = New Dictionary(Of RowCol, CurrencyCtrl)
        _rowColArr = New ArrayList()
        _presenter = New InstrumentDisplayContainerPresenter(Me)
        _detachedInstruments = New List(Of IInstrumentDisplayView)
        AddHandler panel.Resize, AddressOf InstrumentPanelSizeChanged
    End Sub

    ''' <summary>
    ''' Adds up the FullBookControl heights of the tiles above this one in the same column. Rows
    ''' already placed in the current pass read their current grid entry, because a relocation
    ''' clears the grid first and places tiles in row order.
    ''' </summary>
    Private Function GetHeightAddedAbove(ByRef rc As RowCol) As Integer
        ' get the height for the full books from the top to our row
        GetHeightAddedAbove = 0
        Try
            Dim r As Integer
            Dim key As RowCol
            Dim ctrl As CurrencyCtrl
            For r = 0 To rc.Row - 1
                key = GetRowColumnKey(r, rc.Column)
                If _grid.ContainsKey(key) Then
                    ctrl = DirectCast(_grid(key), CurrencyCtrl)
                    If ctrl IsNot Nothing Then
                        If ctrl.FullBookShown Then
                            GetHeightAddedAbove += ctrl.FullBookControl.Height
                        End If
                    End If
                End If
            Next r
        Catch ex As Exception
            logger.AddLine(logger.MessageType.DebugError, "Exception in clsCurrencyStorageManager/GetHeightAddedAbove: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Does a linear search of the cache so callers always get the same RowCol instance for a
    ''' cell. That keeps dictionary lookups in _grid consistent whether or not RowCol compares
    ''' by value.
    ''' </summary>
    Private Function GetRowColumnKey(ByVal r As Integer, ByVal c As Integer) As RowCol
        Dim key As RowCol
        For Each key In _rowColArr
            If key.Row = r AndAlso key.Column = c Then
                Return key
            End If
        Next key
        key = New RowCol(r, c)
        _rowColArr.Add(key)
        Return key
    End Function

    ''' <summary>
    ''' After a real size change, the tiles reflow to the new width and listeners are told
    ''' through InstrumentContainerSizeChanged.
    ''' </summary>
    Private Sub InstrumentPanelSizeChanged(sender As System.Object, e As EventArgs)
        ' only handle if the container actually changes its size.
        If _instrumentTilePanel.Size <> _panelSize Then
            _panelSize = _instrumentTilePanel.Size
            RelocateAllCurrencies()
            RaiseEvent InstrumentContainerSizeChanged()
        End If
    End Sub

    Public Property Size As DisplaySize Implements IInstrumentDisplayContainerView.Size
        Get
            Return Nothing
        End Get
        Set(value As DisplaySize)
            ' Applies the size to every attached and detached tile, then reflows because tile
            ' dimensions drive the grid maths. The Finally block resumes layout and shows the
            ' panel even if a tile throws.
            Try
                _instrumentTilePanel.SuspendLayout()

                For Each ctrl As IInstrumentDisplayView In _instrumentTilePanel.Controls
                    ctrl.MySize = value
                Next
                For Each ctrl In _detachedInstruments
                    ctrl.MySize = value
                Next
                RelocateAllCurrencies()
            Finally
                _instrumentTilePanel.ResumeLayout()
                _instrumentTilePanel.Visible = True
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Appends the tile to the last slot: DisplayLocation becomes the control count after the
    ''' add, and only this tile is placed. It subscribes to drag completion and full-book
    ''' toggling so those trigger repositioning.
    ''' </summary>
    Public Function Add(c As Object) As IInstrumentDisplayView Implements IInstrumentDisplayContainerView.Add
        Dim ctrl = CType(c, CurrencyCtrl)
        _instrumentTilePanel.Controls.Add(ctrl)
        ctrl.DisplayLocation = _instrumentTilePanel.Controls.Count
        SetLocation(ctrl)
        AddHandler ctrl.MoveCompletedEvent, AddressOf MoveCompleted
        AddHandler ctrl.MarketDepthShown, AddressOf MarketDepthChanged
        Return ctrl
    End Function

    Public Sub RemoveAll() Implements IInstrumentDisplayContainerView.RemoveAll
        ' Both loops iterate over snapshots, because Remove changes the detached list and the
        ' panel's control collection.
        For Each ctrl As IInstrumentDisplayView In _detachedInstruments.ToList()
            Remove(ctrl)
        Next

        For Each ctrl In PanelCurrencies()
            Remove(ctrl)
        Next
    End Sub

    Public Sub Remove(item As IInstrumentDisplayView) Implements IInstrumentDisplayContainerView.Remove
        ' An attached tile is unsubscribed and taken off the panel, and stale grid entries
        ' disappear on the next relocation. A detached tile is dropped from the list and its
        ' detached window is closed.
        If item.Attached Then
            Dim tile = CType(item, CurrencyCtrl)
            RemoveHandler tile.MoveCompletedEvent, AddressOf MoveCompleted
            RemoveHandler tile.MarketDepthShown, AddressOf MarketDepthChanged
            _instrumentTilePanel.Controls.Remove(item)
            If _relocateInstruments Then
                RelocateAllCurrencies()
            End If
        Else
            _detachedInstruments.Remove(item)
            CType(item, CurrencyCtrl).CloseDetached()
        End If
    End Sub

    ''' <summary>
    ''' Runs when a drag ends. The tile takes the slot of the tile it overlaps most; if it
    ''' overlaps none, it returns to where it was.
    ''' </summary>
    Private Sub MoveCompleted(v As IInstrumentDisplayView)
        Dim ctrl As CurrencyCtrl = CType(v, CurrencyCtrl)
        Dim newLocation As Integer = GetBestIntersectedTile(ctrl.DisplayLocation, ctrl.Bounds)
        If newLocation <> NoIntersection Then
            UpdateCurrencyLocation(v, newLocation)
        Else
            ctrl.SnapbackToOriginalLocation()
        End If
    End Sub

    ''' <summary>
    ''' Picks the tile with the largest overlap area with the dropped bounds. Because the
    ''' comparison is strict, a tile must overlap by more than zero pixels, and on a tie the
    ''' earlier control in the panel wins. For example, 40x60 = 2400 beats 100x20 = 2000.
    ''' </summary>
    Private Function GetBestIntersectedTile(myPosition As Integer, newLocation As Rectangle) As Integer
        Dim ctrl As CurrencyCtrl
        Dim largestIntersection As Decimal = 0
        Dim bestIntersectedTilePosition As Integer = NoIntersection
        For index = 0 To _instrumentTilePanel.Controls.Count - 1
            ctrl = DirectCast(_instrumentTilePanel.Controls(index), CurrencyCtrl)
            If myPosition = ctrl.DisplayLocation Then
                Continue For 'There's no way we're going to switch places with ourselves
            End If

            If newLocation.IntersectsWith(ctrl.Bounds) Then
                Dim intersection = Rectangle.Intersect(newLocation, ctrl.Bounds)
                Dim area As Decimal = intersection.Width * intersection.Height

                If area > largestIntersection Then
                    bestIntersectedTilePosition = ctrl.DisplayLocation
                    largestIntersection = area
                End If
            End If
        Next
        Return bestIntersectedTilePosition
    End Function

    ''' <summary>
    ''' Showing or hiding market depth changes a tile's height, so every tile is re-placed to
    ''' shift the tiles below it in its column.
    ''' </summary>
    Public Sub MarketDepthChanged(shown As Boolean)
        RelocateAllCurrencies()
    End Sub

    ''' <summary>
    ''' Toggles a tile between attached and detached, keeping the Attached flag and membership
    ''' of the detached list in step. Count, ItemAt and Remove rely on that pairing.
    ''' </summary>
    Public Sub ChangeAttached(dv As IInstrumentDisplayView) Implements IInstrumentDisplayContainerView.ChangeAttached
        If dv.Attached Then
            dv.Attached = False
            _detachedInstruments.Add(dv)
        Else
            _detachedInstruments.Remove(dv)
            dv.Attached = True
        End If
    End Sub

    Public Sub HandleKeyPress(keyData As System.Windows.Forms.Keys) Implements IInstrumentDisplayContainerView.HandleKeyPress
        Dim ccy As String
        Dim activecur As RowCol
        Dim newpos As RowCol
        Dim colCount As Integer
        Dim rowCount As Integer
        Dim tilectrl As CurrencyCtrl

        ' Navigation starts from the active tile's grid cell. It starts from (0, 0) when no
        ' tile is active or the active tile is detached.
        If Not _presenter.ActivePanel Is Nothing Then
            tilectrl = DirectCast(Find(_presenter.ActivePanel), CurrencyCtrl)
            If tilectrl.Attached Then
                activecur = tilectrl.GridCoordinates
            Else
                activecur = New RowCol(0, 0)
            End If
        Else
            activecur = New RowCol(0, 0)
        End If

        ccy = String.Empty
        ' The grid extents are the highest row and column in use plus one, so a partly filled
        ' last row still counts as a row.
        For Each rc As RowCol In _grid.Keys
            If rc.Row >= rowCount Then
                rowCount = rc.Row + 1
            End If

            If rc.Column >= colCount Then
                colCount = rc.Column + 1
            End If
        Next
        Select Case keyData
            Case System.Windows.Forms.Keys.Down
                If rowCount > 0 Then
                    newpos = New RowCol((activecur.Row + 1) Mod rowCount, activecur.Column)
                    ccy = FindCurrencyAt(newpos)
                End If
            Case System.Windows.Forms.Keys.Up
                If rowCount > 0 Then
                    ' Adding rowCount before Mod wraps upward without going negative. With 3
                    ' rows at row 0, (0 + 3 - 1) Mod 3 = 2, the bottom row.
                    newpos = New RowCol((activecur.Row + rowCount - 1) Mod rowCount, activecur.Column)
                    ccy = FindCurrencyAt(newpos)
                End If
            Case System.Windows.Forms.Keys.Left
                If colCount > 0 Then
                    newpos = New RowCol(activecur.Row, (activecur.Column + colCount - 1) Mod colCount)
                    ccy = FindCurrencyAt(newpos)
                End If
            Case System.Windows.Forms.Keys.Right
                If colCount > 0 Then
                    newpos = New RowCol(activecur.Row, (activecur.Column + 1) Mod colCount)
                    ccy = FindCurrencyAt(newpos)
                End If
        End Select
        ' A non-arrow key, or an arrow onto an empty cell such as a gap in the last row,
        ' activates the first control in the panel's collection instead.
        If Not String.IsNullOrEmpty(ccy) Then
            ClsGlobalConfig.TradeDisplayManager.SetActive(ccy, "", Nothing)
        Else
            If _instrumentTilePanel.Controls.Count > 0 Then
                Dim ccyPair As String = DirectCast(_instrumentTilePanel.Controls.Item(0), CurrencyCtrl).CurrencyPair
                ClsGlobalConfig.TradeDisplayManager.SetActive(ccyPair, "", Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Matches on Row and Column values rather than indexing _grid, because the target RowCol
    ''' here is a new object and not one from the key cache.
    ''' </summary>
    Private Function FindCurrencyAt(ByVal rowcol As RowCol) As String
        For Each rc As RowCol In _grid.Keys
            If rc.Row = rowcol.Row AndAlso rc.Column = rowcol.Column Then
                Return _grid.Item(rc).CurrencyPair
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Counts attached and detached tiles, which matches the index range ItemAt accepts.
    ''' </summary>
    Public ReadOnly Property Count As Integer Implements IInstrumentDisplayContainerView.Count
        Get
            Return _instrumentTilePanel.Controls.Count + _detachedInstruments.Count
        End Get
    End Property

    Private Function PanelCurrencies() As List(Of IInstrumentDisplayView)
        Return _instrumentTilePanel.Controls.OfType(Of IInstrumentDisplayView).ToList
    End Function

    Public Function Contains(ccy As Object) As Boolean Implements IInstrumentDisplayContainerView.Contains
        For index = 0 To Count - 1
            If DirectCast(ItemAt(index), IInstrumentDataView).CurrencyPair = ccy Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Indexes below the attached count return tiles in grid order, row then column. Higher
    ''' indexes continue into the detached list. For example, with 4 attached and 2 detached,
    ''' ItemAt(5) returns detached element 1.
    ''' </summary>
    Public Function ItemAt(pos As Integer) As IInstrumentDisplayView Implements IInstrumentDisplayContainerView.ItemAt
        If pos > _instrumentTilePanel.Controls.Count - 1 Then
            Return _detachedInstruments.ElementAt(pos - _instrumentTilePanel.Controls.Count)
        End If

        Return OrderedInstrumentTiles()(pos)
    End Function

    ''' <summary>
    ''' Searches attached tiles first, then detached ones, and returns Nothing when no tile
    ''' shows the pair.
    ''' </summary>
    Public Function Find(key As Object) As IInstrumentDisplayView Implements IInstrumentDisplayContainerView.Find
        For index = 0 To _instrumentTilePanel.Controls.Count - 1
            If DirectCast(ItemAt(index), IInstrumentDataView).CurrencyPair = key Then
                Return ItemAt(index)
            End If
        Next

        For Each dv In _detachedInstruments
            If DirectCast(dv, IInstrumentDataView).CurrencyPair = key Then
                Return dv
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Shadows hides any inherited member with this name.
    ''' </summary>
    Public Shadows Property RelocateInstruments As Boolean Implements IInstrumentDisplayContainerView.RelocateInstruments
        Set(value As Boolean)
            _relocateInstruments = value
        End Set
        Get
            Return _relocateInstruments
        End Get
    End Property

    ''' <summary>
    ''' Goes through ItemAt over the full Count, so detached tiles are updated as well as
    ''' attached ones.
    ''' </summary>
    Private Sub LanguageChanged() Implements IInstrumentDisplayContainerView.LanguageChanged
        For index = 0 To Count - 1
            DirectCast(ItemAt(index), CurrencyCtrl).ChangeLanguage()
        Next
    End Sub

    Private Sub ThemeChanged() Implements IInstrumentDisplayContainerView.ThemeChanged
        For index = 0 To Count - 1
            DirectCast(ItemAt(index), CurrencyCtrl).SetColors()
        Next
    End Sub

    ''' <summary>
    ''' Sorts by the grid cell each tile was last placed in, so a reflow or reorder keeps the
    ''' on-screen reading order rather than the panel's insertion order.
    ''' </summary>
    Private Function OrderedInstrumentTiles() As List(Of IInstrumentDisplayView)
        Return PanelCurrencies().OrderBy(Function(t) CType(t, CurrencyCtrl).GridCoordinates.Row).ThenBy(Function(t) CType(t, CurrencyCtrl).GridCoordinates.Column).ToList
    End Function

End Class
