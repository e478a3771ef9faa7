Imports Utilities

''' <summary>
''' Order book for one currency pair: bid and offer rows from many counterparties, each keyed by
''' entry id, plus a top-of-book item per side. The top-of-book items are recomputed after every
''' Add or Remove.
''' </summary>
Public Class FullBookType
    ''' <summary>
    ''' Bid-side top of book: Bid and Amount come from row 0 of the bid rate view, and Offer is
    ''' copied from _topBookOffer. Callers get this same instance through Bid, so they see every
    ''' later update.
    ''' </summary>
    Private ReadOnly _topBookBid As MarketDataItem
    ''' <summary>
    ''' Offer-side top of book, the mirror of _topBookBid: Offer and Amount come from the offer
    ''' rate view, and Bid is copied from _topBookBid.
    ''' </summary>
    Private ReadOnly _topBookOffer As MarketDataItem
    ''' <summary>
    ''' Quantities and rates are Decimal columns, so the views sort them by value; the other
    ''' columns are String.
    ''' </summary>
    Private _bidTable As DataTable
    Private _offerTable As DataTable
    Private Const NUM_COLUMNS As Integer = 5
    Private _dvBidTable As DataView
    Private _dvOfferTable As DataView
    ''' <summary>
    ''' Set by SortedView on every call; GetTopOfBook reads _rateCol and _qtyCol right after
    ''' that call, so the two must stay in that order.
    ''' </summary>
    Private _keyColumnIndex As Integer
    Private _qtyCol As Integer
    Private _rateCol As Integer
    ' these two are now special
    Private _dvBidSortByRate As DataView
    Private _dvOfferSortByRate As DataView
    ''' <summary>
    ''' Passed to priceBreakdown for every row to build the short pip display text.
    ''' </summary>
    Private ReadOnly _piplocation As Integer

    ''' <summary>
    ''' Init must run here because it creates the tables and views that Add, Remove and the view
    ''' properties use; item is stored as the pair on both top-of-book items.
    ''' </summary>
    Sub New(ByVal piplocation As Integer, ByVal item As String)
        _piplocation = piplocation
        _topBookBid = New MarketDataItem()
        _topBookOffer = New MarketDataItem()
        Me.Init()
        _topBookBid.CurrencyPair = item
        _topBookOffer.CurrencyPair = item
    End Sub

    Public ReadOnly Property Bid() As MarketDataItem
        Get
            Return _topBookBid
        End Get
    End Property

    Public ReadOnly Property Offer() As MarketDataItem
        Get
            Return _topBookOffer
        End Get
    End Property

    ''' <summary>
    ''' The two rate views are built once in Init and shared with GetTopOfBook, so changing the
    ''' Sort or RowFilter of a view returned here changes which row counts as top of book.
    ''' </summary>
    Public ReadOnly Property BidViewByRate() As DataView
        Get
            Return _dvBidSortByRate
        End Get
    End Property

    Public ReadOnly Property OfferViewByRate() As DataView
        Get
            Return _dvOfferSortByRate
        End Get
    End Property

    ''' <summary>
    ''' Builds a new view on each call, separate from the cached views, so a caller may change
    ''' its sort or filter without affecting the top of book; its rows are still the live table
    ''' rows.
    ''' </summary>
    Public ReadOnly Property BidViewByAmount() As DataView
        Get
            Dim ret As New DataView(_bidTable)
            ret.Sort = MarketDepthSort.BID_LADDERED.SortString
            Return ret
        End Get
    End Property

    Public ReadOnly Property OfferViewByAmount() As DataView
        Get
            Dim ret As New DataView(_offerTable)
            ret.Sort = MarketDepthSort.OFFER_LADDERED.SortString
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds both tables and both rate views from scratch, so a second call drops every row;
    ''' views handed out earlier stay bound to the old tables.
    ''' </summary>
    Public Sub Init()
        Dim s1(NUM_COLUMNS) As DataColumn
        Dim s2(NUM_COLUMNS) As DataColumn

        _bidTable = New DataTable("bidTable")
        _offerTable = New DataTable("offerTable")


        ' Column order here fixes the indices SortedView uses for bids: 0 entryid, 1 qtybid, 2
        ' cptybid, 3 bidpip, 4 bid.
        s1(0) = New DataColumn(BidTableColumns.entryid.ToString, GetType(String))
        s1(1) = New DataColumn(BidTableColumns.qtybid.ToString, GetType(Decimal))
        s1(2) = New DataColumn(BidTableColumns.cptybid.ToString, GetType(String))
        ' displays only 2 decimal placeds
        s1(3) = New DataColumn(BidTableColumns.bidpip.ToString, GetType(String))
        ' full price
        s1(4) = New DataColumn(BidTableColumns.bid.ToString, GetType(Decimal))

        ' The offer order differs from the bid order: 1 offerpip, 2 cptyoffer, 3 qtyoffer, 4
        ' offer. That is why _qtyCol is 3 for offers but 1 for bids, while the rate is at 4 on
        ' both sides.
        s2(0) = New DataColumn(OfferTableColumns.entryid.ToString, GetType(String))
        ' displays only 2 decimal places
        s2(1) = New DataColumn(OfferTableColumns.offerpip.ToString, GetType(String))
        s2(2) = New DataColumn(OfferTableColumns.cptyoffer.ToString, GetType(String))
        s2(3) = New DataColumn(OfferTableColumns.qtyoffer.ToString, GetType(Decimal))
        ' full price
        s2(4) = New DataColumn(OfferTableColumns.offer.ToString, GetType(Decimal))


        For i As Integer = 0 To NUM_COLUMNS - 1
            _bidTable.Columns.Add(s1(i))
        Next
        For i As Integer = 0 To NUM_COLUMNS - 1
            _offerTable.Columns.Add(s2(i))
        Next

        ' Entry id is the primary key, so Rows.Find in GetRowInfo and LoadDataRow in Add both
        ' match rows by id.
        Dim keysbid(1) As DataColumn
        keysbid(0) = s1(0)
        _bidTable.PrimaryKey = keysbid

        Dim keysoffer(1) As DataColumn
        keysoffer(0) = s2(0)
        _offerTable.PrimaryKey = keysoffer

        _dvBidSortByRate = New DataView(_bidTable)
        _dvOfferSortByRate = New DataView(_offerTable)

        ' Row 0 of each of these views is what GetTopOfBook takes as the best price.
        _dvBidSortByRate.Sort = MarketDepthSort.BID_REGULAR.SortString
        _dvOfferSortByRate.Sort = MarketDepthSort.OFFER_REGULAR.SortString

    End Sub

    ''' <summary>
    ''' Returns either the live row found by trimmed entry id, or a new detached row that is not
    ''' yet in the table. For a live row existingrow is set True and the fields are overwritten
    ''' in place, which shows in the views at once. existingrow is never set False, so the
    ''' caller must pass in False. A row that could not be built is returned as Nothing.
    ''' </summary>
    Private Function GetRowInfo(ByVal item As MarketDataItem, ByVal sd As Utilities.QuickFixEngineConstants.ExecutionSide, ByVal amountMultiplier As ULong, ByRef existingrow As Boolean) As DataRow
        Dim retrow As DataRow = Nothing
        Try
            Dim price As String

            If sd = Utilities.QuickFixEngineConstants.ExecutionSide.Bid Then

                retrow = _bidTable.Rows.Find(item.EntryId.Trim)
                If (retrow Is Nothing) Then
                    retrow = _bidTable.NewRow
                Else
                    existingrow = True

                End If

                ' The quantity text comes from Utils.GetBidOfferSize, scaled by
                ' amountMultiplier.
                retrow(BidTableColumns.qtybid.ToString()) = Utils.GetBidOfferSize(item.Amount, amountMultiplier)
                retrow(BidTableColumns.cptybid.ToString()) = item.Bank
                retrow(BidTableColumns.entryid.ToString()) = item.EntryId.Trim

                ' The pip and fractional-pip parts, split at _piplocation, go to the display
                ' column, while the full price goes to the bid column that GetTopOfBook reads.
                Dim bpb As New priceBreakdown(item.Bid, _piplocation)
                price = bpb.Pip + bpb.FractionalPip
                retrow(BidTableColumns.bid.ToString()) = item.Bid
                ' type str
                retrow(BidTableColumns.bidpip.ToString()) = price                ' type str

            Else

                retrow = _offerTable.Rows.Find(item.EntryId.Trim)
                If (retrow Is Nothing) Then
                    retrow = _offerTable.NewRow
                Else
                    existingrow = True
                End If

                retrow(OfferTableColumns.qtyoffer.ToString()) = Utils.GetBidOfferSize(item.Amount, amountMultiplier)
                retrow(OfferTableColumns.cptyoffer.ToString()) = item.Bank
                retrow(OfferTableColumns.entryid.ToString()) = item.EntryId.Trim

                Dim bpo As New priceBreakdown(item.Offer, _piplocation)
                price = bpo.Pip + bpo.FractionalPip
                retrow(OfferTableColumns.offer.ToString()) = item.Offer
                retrow(OfferTableColumns.offerpip.ToString()) = price
            End If

        Catch ex As Exception
            ' Errors are logged and not rethrown; Nothing tells Add to load no row.
            Foundation.logger.AddLine(Foundation.logger.MessageType.error, "Exception in fullBookType/GetRowInfo: " & ex.Message & vbNewLine & ex.StackTrace)
            retrow = Nothing
        End Try

        Return retrow

    End Function

    ''' <summary>
    ''' Inserts or updates one entry. Existing rows were already updated in place by GetRowInfo,
    ''' so only new rows are loaded. Afterwards only side sd has its top of book recalculated.
    ''' </summary>
    Public Sub Add(ByVal item As MarketDataItem, ByVal sd As Utilities.QuickFixEngineConstants.ExecutionSide, ByVal amountMultiplier As ULong)
        Dim exist As Boolean
        If sd = Utilities.QuickFixEngineConstants.ExecutionSide.Bid Then
            Dim retrow As DataRow
            retrow = GetRowInfo(item, Utilities.QuickFixEngineConstants.ExecutionSide.Bid, amountMultiplier, exist)
            If Not exist AndAlso retrow IsNot Nothing Then
                ' The detached row's values are copied in through ItemArray. With the primary
                ' key set, LoadDataRow appends the row as new, and passing True accepts it so
                ' its RowState is Unchanged. BeginLoadData and EndLoadData suspend
                ' notifications and constraint checks while it loads.
                _bidTable.BeginLoadData()
                _bidTable.LoadDataRow(retrow.ItemArray, True)
                _bidTable.EndLoadData()
            End If
        Else
            Dim retrow As DataRow
            retrow = GetRowInfo(item, Utilities.QuickFixEngineConstants.ExecutionSide.Offer, amountMultiplier, exist)
            If Not exist AndAlso retrow IsNot Nothing Then
                _offerTable.BeginLoadData()
                _offerTable.LoadDataRow(retrow.ItemArray, True)
                _offerTable.EndLoadData()
            End If
        End If

        Me.GetTopOfBook(sd)


    End Sub

    ''' <summary>
    ''' The id is compared exactly against the trimmed id stored by Add and is not trimmed here,
    ''' so " ABC" misses a row stored as "ABC". Returns False when nothing matches; the top of
    ''' book is recalculated either way.
    ''' </summary>
    Public Function Remove(ByVal id As String, ByVal sd As Utilities.QuickFixEngineConstants.ExecutionSide) As Boolean
        ' Quotes are doubled so the id stays a literal in the Select filter: O'Neil becomes
        ' entryid = 'O''Neil'. Both key columns are named entryid, because both enum members
        ' have that name, so this expression serves both tables.
        Dim expression As String = BidTableColumns.entryid.ToString & " = " & "'" & Replace(id, "'", "''") & "'"
        Dim foundRows() As DataRow
        Dim ret As Boolean = True

        If sd = Utilities.QuickFixEngineConstants.ExecutionSide.Bid Then
            foundRows = _bidTable.Select(expression)
            If foundRows.Length > 0 Then
                ' The primary key allows at most one match, so removing the first found row
                ' removes the entry.
                _bidTable.Rows.Remove(foundRows(0))
            Else
                ret = False
            End If
        Else
            foundRows = _offerTable.Select(expression)
            If foundRows.Length > 0 Then
                _offerTable.Rows.Remove(foundRows(0))
            Else
                ret = False
            End If
        End If

        Me.GetTopOfBook(sd)
        Return ret

    End Function

    ''' <summary>
    ''' Gets the side's rate-sorted view through SortedView, which also sets _rateCol and
    ''' _qtyCol, then reads row 0. If the first row holds bid 1.2345 and qty 2000000, Bid
    ''' becomes 1.2345 and Amount becomes 2000000. An empty side gives 0 for both, so 0 means no
    ''' quote.
    ''' </summary>
    Private Sub GetTopOfBook(ByVal sd As Utilities.QuickFixEngineConstants.ExecutionSide)
        Dim t As Utilities.ChartDataType = Utilities.ChartDataType.SellLevels
        Dim topView As DataView
        Dim toprate As Decimal = 0
        Dim topqty As Double = 0
        If sd = Utilities.QuickFixEngineConstants.ExecutionSide.Bid Then
            t = Utilities.ChartDataType.BuyLevels
        End If

        topView = Me.SortedView(t)

        If sd = Utilities.QuickFixEngineConstants.ExecutionSide.Bid Then
            If topView.Count > 0 Then
                toprate = CDec(topView(0)(_rateCol))
                topqty = CDbl(topView(0)(_qtyCol))
            End If
            ' Only this side's item gets the other side's price; _topBookOffer.Bid is
            ' refreshed only when the offer side recalculates, so the two items can disagree
            ' until then.
            _topBookBid.Bid = toprate
            _topBookBid.Amount = topqty
            ' in case the offer shows one level higher than bid, swap now!
            _topBookBid.Offer = _topBookOffer.Offer
        Else

            If topView.Count > 0 Then
                toprate = CDec(topView(0)(_rateCol))
                topqty = CDbl(topView(0)(_qtyCol))
            End If
            _topBookOffer.Offer = toprate
            _topBookOffer.Amount = topqty
            ' in case the offer shows one level higher than bid, swap now!
            _topBookOffer.Bid = _topBookBid.Bid
        End If

    End Sub


    ''' <summary>
    ''' Selects the column a view is sorted on; inside this class only Rate is ever used.
    ''' </summary>
    Public Enum SortedBy
        Rate = 0
        CounterParty = 1
        Amount = 3
    End Enum

    ''' <summary>
    ''' Besides returning a view, sets _qtyCol, _rateCol and _keyColumnIndex as side effects. A
    ''' Rate sort returns the shared rate view. Other sorts build a view only while the cached
    ''' field is Nothing; once it is set, including to the rate view by an earlier Rate call, it
    ''' is returned with whatever sort it already has.
    ''' </summary>
    Private Function SortedView(ByVal type As Utilities.ChartDataType, Optional ByVal sortby As SortedBy = SortedBy.Rate) As DataView
        Dim _sort As String
        Dim ret As DataView
        If type = Utilities.ChartDataType.BuyLevels Then
            _qtyCol = BidTableColumns.qtybid
            _rateCol = BidTableColumns.bid
            Select Case sortby
                Case SortedBy.Amount
                    _sort = BidTableColumns.qtybid.ToString + " desc"
                    _keyColumnIndex = BidTableColumns.qtybid
                Case SortedBy.CounterParty
                    _keyColumnIndex = BidTableColumns.cptybid
                    _sort = BidTableColumns.cptybid.ToString + " desc"
                Case Else
                    _keyColumnIndex = BidTableColumns.bid
                    _sort = BidTableColumns.bid.ToString + " desc"
            End Select
            ' Key index 4 is the rate column on both sides.
            If _keyColumnIndex = BidTableColumns.bid Then
                _dvBidTable = _dvBidSortByRate
            Else
                If Me._dvBidTable Is Nothing Then
                    Me._dvBidTable = New DataView(_bidTable)
                    Me._dvBidTable.Sort = _sort
                End If
            End If
            ret = _dvBidTable
        Else

            _qtyCol = OfferTableColumns.qtyoffer
            _rateCol = OfferTableColumns.offer
            Select Case sortby
                Case SortedBy.Amount
                    _keyColumnIndex = OfferTableColumns.qtyoffer
                    _sort = OfferTableColumns.qtyoffer.ToString + " asc"
                Case SortedBy.CounterParty
                    _keyColumnIndex = OfferTableColumns.cptyoffer
                    _sort = OfferTableColumns.cptyoffer.ToString + " asc"
                Case Else
                    _keyColumnIndex = OfferTableColumns.offer
                    _sort = OfferTableColumns.offer.ToString + " asc"
            End Select
            If _keyColumnIndex = OfferTableColumns.offer Then
                _dvOfferTable = _dvOfferSortByRate
            Else
                If Me._dvOfferTable Is Nothing Then
                    Me._dvOfferTable = New DataView(_offerTable)
                    Me._dvOfferTable.Sort = _sort
                End If
            End If
            ret = _dvOfferTable
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Empties the rows but leaves the Bid and Offer items at their last values until the next
    ''' Add or Remove recalculates them.
    ''' </summary>
    Public Sub Clear()
        _bidTable.Clear()
        _offerTable.Clear()
    End Sub

End Class
