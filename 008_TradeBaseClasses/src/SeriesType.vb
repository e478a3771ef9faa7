Imports Utilities
Imports Nevron.GraphicsCore
Imports Nevron.Utilities
Imports System.Drawing
Imports Foundation.logger

''' <summary>
''' Members take the values 0 to 4 in declaration order, so moving or inserting a member changes
''' the number of every member after it.
''' </summary>
Public Enum OfferTableColumns
    entryid
    offerpip
    cptyoffer
    qtyoffer
    offer
End Enum
''' <summary>
''' Members take the values 0 to 4 in declaration order. The bid layout keeps the price in the
''' last column, and the offer layout does the same with the offer price.
''' </summary>
Public Enum BidTableColumns
    entryid
    qtybid
    cptybid
    bidpip
    bid
End Enum
''' <summary>
''' A chart series that reads its bars through its DataSource. The request is defined by
''' Underlying, DataInterval, TimeType, Live, DateRange and NumHistoricalBars. The series also
''' owns the derived lines that are drawn with it.
''' </summary>
Public Class SeriesType
    Inherits Graphable
    Public Delegate Sub LineAddedEventHandler(ByVal underlying As String, ByVal linename As String)
    Public Event LineAdded As LineAddedEventHandler
    Public Delegate Sub BarUpdateDelagate(ByVal type As DataUpdateType)
    Private _loading As Boolean
    Private _numberOfPips As Integer   'tick size is 10^-_numberOfPips
    Private _dataSource As DataSource
    Private _underlying As String
    Private _dealtCurrency As String
    ''' <summary>
    ''' A new series is live unless Live is set to False.
    ''' </summary>
    Private _live As Boolean = True
    Private _dataRange As dateRange
    ''' <summary>
    ''' -1 equals MaxBarsAvailable, which makes GetData start at the first bar the source holds.
    ''' </summary>
    Private _numHistoricalBars As Integer = -1
    Public Const MaxBarsAvailable As Integer = -1

    ''' <summary>
    ''' Underlying is set before Init runs, so Init sees the currency pair. If no pair is given,
    ''' Underlying stays Nothing.
    ''' </summary>
    Public Sub New(Optional ByVal underlyingCurrPair As String = Nothing, Optional ByRef tradeDispManager As TradeDisplayMgr = Nothing)
        MyBase.New()
        _myType = Displayer.GraphTypes.Series
        If (underlyingCurrPair IsNot Nothing) Then
            Me.Underlying = underlyingCurrPair
        End If
        Me.Init()
    End Sub

    ''' <summary>
    ''' The copy shares the same DataSource and DateRange objects as the original. Live is
    ''' copied through the field rather than the property.
    ''' </summary>
    Public Function Clone() As SeriesType
        Dim retSeries = New SeriesType(Me.Underlying)
        retSeries.NumHistoricalBars = (Me.NumHistoricalBars)
        retSeries.TimeType = Me.TimeType
        retSeries.Underlying = Me.Underlying
        retSeries.DataInterval = Me.DataInterval
        retSeries.DealtCurrency = Me.DealtCurrency
        retSeries._live = Me.Live
        retSeries.DataSource = Me.DataSource
        retSeries.DateRange = Me.DateRange
        retSeries.Name = Me.Name
        Return retSeries
    End Function

    ''' <summary>
    ''' A live series needs at least NumHistoricalBars bars. With the default of -1, any
    ''' positive count is enough. A historical series counts as loaded when its first bar is no
    ''' later than 59 seconds after the range start, converted to local time. An empty source
    ''' always gives False.
    ''' </summary>
    Public Function HasData() As Boolean
        Dim i As Integer = Me.DataSource.Count(Me.DataInterval, Me.TimeType)
        If Live Then
            Return (i > 0 AndAlso i >= Me.NumHistoricalBars)
        ElseIf i > 0 Then
            Dim datStartData As DateTime = CDate(Me.GetData(0, ChartDataType.NDATE))
            Dim datStart As DateTime = Me.DateRange.From_date
            Return (datStart.ToLocalTime.AddSeconds(59) >= datStartData)
        End If
        Return False
    End Function
    'only taking data that is implemented in data sources
    Public Function DataType() As GraphTime
        Dim retGt As GraphTime
        Select Case TimeType
            Case TimeIncrement.MinuteIncrement
                If Me.DataInterval \ 30 = 1 Then
                    Return GraphTime.ThirtyMin
                ElseIf Me.DataInterval \ 5 >= 1 Then
                    Return GraphTime.min5
                Else
                    Return GraphTime.OneMin
                End If
            Case TimeIncrement.HourIncrement
                Return GraphTime.OneHour
            Case TimeIncrement.DayIncrement
                Return GraphTime.OneDay
            Case TimeIncrement.Weekly
                Return GraphTime.Weekly
            Case TimeIncrement.Months
                Return GraphTime.monthly
            Case TimeIncrement.Years
                Return GraphTime.yearly
        End Select
        Return retGt
    End Function

    ''' <summary>
    ''' Returns False when the source refuses more data. In that case no download is started.
    ''' </summary>
    Public Function GetMoreData(ByVal cb As OnDataUpdate, ByVal from As DateTime) As Boolean
        Dim visible As Boolean = True
        'get more data
        If Me.DataSource.PermissionForMoreData(Me) Then
            Me.DataSource.DownloadMoreHistoricData(Me, Me.DataType, cb, from)
        Else
            visible = False 'this will make sure it'll never be displayed again
        End If
        Return visible
    End Function

    Public Property DataSource() As DataSource
        Get
            Return _dataSource
        End Get
        Set(ByVal Value As DataSource)
            _dataSource = Value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing for a historical series. A datapoint series drops its BIGCHANGE subscription,
    ''' a real-time series its top-of-book one, and a bar series both NEWBAR and CHANGEDBAR.
    ''' </summary>
    Public Sub UnRegisterForDataUpdates(ByVal cb As OnDataUpdate)
        If (Not Me.Live) Then Return
        If (Me.TimeType = TimeIncrement.Datapoints) Then
            _dataSource.UnregisterForData(Me, cb, DataUpdateType.BIGCHANGE)
        ElseIf Me.TimeType = TimeIncrement.RealTime Then
            _dataSource.UnregisterForData(Me, cb, DataUpdateType.TopOfBook)
        Else
            _dataSource.UnregisterForData(Me, cb, DataUpdateType.NEWBAR)
            _dataSource.UnregisterForData(Me, cb, DataUpdateType.CHANGEDBAR)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing for a historical series. A datapoint series subscribes to BIGCHANGE, a
    ''' real-time series to the top of book, and a bar series to NEWBAR and CHANGEDBAR for the
    ''' same callback.
    ''' </summary>
    Public Sub RegisterForDataUpdates(ByVal cb As OnDataUpdate)
        If (Not Me.Live) Then Return
        If Me.TimeType = TimeIncrement.Datapoints Then
            _dataSource.RegisterForData(Me, cb, DataUpdateType.BIGCHANGE)
        ElseIf Me.TimeType = TimeIncrement.RealTime Then
            _dataSource.RegisterForData(Me, cb, DataUpdateType.TopOfBook)
        Else
            _dataSource.RegisterForData(Me, cb, DataUpdateType.NEWBAR)
            _dataSource.RegisterForData(Me, cb, DataUpdateType.CHANGEDBAR)
        End If
    End Sub

    ''' <summary>
    ''' Each field is read through the windowed GetData, so the index is relative to the live
    ''' window and is not a raw source index.
    ''' </summary>
    Private Function GetBar(ByVal index As Integer) As BarData
        Dim bar As BarData = New BarData
        bar.Open = CDbl(Me.GetData(index, ChartDataType.OPEN))
        bar.Close = CDbl(Me.GetData(index, ChartDataType.CLOSE))
        bar.High = CDbl(Me.GetData(index, ChartDataType.HIGH))
        bar.Low = CDbl(Me.GetData(index, ChartDataType.LOW))
        bar.Ndate = CDate(Me.GetData(index, ChartDataType.NDATE))
        bar.StartDate = CDate(Me.GetData(index, ChartDataType.STARTDATE))
        Return bar
    End Function

    ''' <summary>
    ''' Walks every bar in the series and builds three intermediate bar shapes from a bar's
    ''' open, low and high. It only does this for bars whose date falls before
    ''' DateRange.From_date.
    ''' </summary>
    Public Sub SimulateDataUpdate()
        Dim x As Integer
        Dim bar As BarData
        Dim datBar As DateTime
        Dim lastIndx As Integer = Me.Count - 1
        If _numHistoricalBars <> MaxBarsAvailable AndAlso Me.Live Then
            lastIndx = Math.Min(Me.Count, _numHistoricalBars) - 1
        End If
        For x = 0 To lastIndx
            datBar = Me.GetData(x, ChartDataType.NDATE)
            bar = New BarData()
            If Me.DateRange.From_date > datBar AndAlso datBar < Me.DateRange.To_date Then
                bar = GetBar(x)
                Dim newbarEQ As New BarData(bar.Open, bar.Open, bar.Open, bar.Open, bar.Ndate, DataUpdateType.CHANGEDBAR)
                Dim updbarEQL As New BarData(bar.Open, bar.Open, bar.Low, bar.Low, bar.Ndate, DataUpdateType.CHANGEDBAR)
                Dim updbarEQH As New BarData(bar.Open, bar.High, bar.Low, bar.Low, bar.Ndate, DataUpdateType.CHANGEDBAR)
            End If
        Next
    End Sub

#Region "Accessor Methods"
    Public Property Loading() As Boolean
        Get
            Return _loading
        End Get
        Set(ByVal Value As Boolean)
            _loading = Value
        End Set
    End Property

    Public Property Live() As Boolean
        Get
            Return _live
        End Get
        Set(ByVal Value As Boolean)
            _live = Value
        End Set
    End Property

    Public Property NumHistoricalBars() As Integer
        Get
            Return _numHistoricalBars
        End Get
        Set(ByVal value As Integer)
            _numHistoricalBars = value
        End Set
    End Property

    Public Property DateRange() As dateRange
        Get
            Return _dataRange
        End Get
        Set(ByVal Value As dateRange)
            _dataRange = Value
        End Set
    End Property

    ''' <summary>
    ''' The source looks up the most recent download range for this series.
    ''' </summary>
    Public ReadOnly Property LastDownload() As dateRange
        Get
            Return Me.DataSource.GetLastDownload(Me)
        End Get
    End Property

    Private _children As New ArrayList
    ''' <summary>
    ''' This is the same list that AddLine and RemoveLine change, so callers see edits right
    ''' away.
    ''' </summary>
    Public ReadOnly Property Drawables() As ArrayList
        Get
            Return _children
        End Get
    End Property

    ''' <summary>
    ''' Expects a pair with the currencies at positions 0 to 2 and 4 to 6, for example
    ''' "EUR/USD". If DealtCurrency is "EUR", this returns "USD". Any other dealt value returns
    ''' "EUR". A pair shorter than seven characters makes Substring throw.
    ''' </summary>
    Public ReadOnly Property UndealtCurrency() As String
        Get
            If Me.Underlying IsNot Nothing Then
                If Me.Underlying.Substring(0, 3).Equals(Me.DealtCurrency) Then
                    Return Me.Underlying.Substring(4, 3)
                Else
                    Return Me.Underlying.Substring(0, 3)
                End If
            End If
            Return Nothing
        End Get
    End Property

    Public Property DealtCurrency() As String
        Get
            Return _dealtCurrency
        End Get
        Set(ByVal value As String)
            _dealtCurrency = value
        End Set
    End Property


    Public Property NumberOfPips() As Integer
        Get
            Return _numberOfPips
        End Get
        Set(ByVal Value As Integer)
            _numberOfPips = Value
        End Set
    End Property

    Public Property Underlying() As String
        Get
            Return _underlying
        End Get
        Set(ByVal Value As String)
            _underlying = Value
        End Set
    End Property

#End Region

#Region "Accessor Classes"
    ''' <summary>
    ''' Counts every bar the source holds for this interval and time type, not only the live
    ''' window. If DataSource is Nothing, the exception is logged under this series' hash name.
    ''' </summary>
    Public Overrides Function Count() As Integer
        Try
            Return DataSource.Count(Me.DataInterval, Me.TimeType)
        Catch ex As Exception
            Foundation.logger.AddLine(MessageType.Exceptions, "Exception in SeriesType/Count: No data source for " & GetHashName(Me) + vbCrLf + ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Only the first line with a matching name is removed. Returning at once also avoids
    ''' reading past the shortened list.
    ''' </summary>
    Public Sub RemoveLine(ByVal name As String)
        Dim line As Graphable
        Dim i As Integer
        For i = 0 To Drawables.Count - 1 Step 1
            line = Drawables.Item(i)
            If line.Name = name Then
                Me._children.RemoveAt(i)
                Return
            End If
        Next

    End Sub

    ''' <summary>
    ''' Removing any line with the same name first keeps each name to one entry when lines are
    ''' added here. The new line takes this series' interval and time type.
    ''' </summary>
    Public Function AddLine(ByVal name As String) As LineType
        RemoveLine(name)
        Dim LTData As New LineType
        LTData.Name = name
        LTData.DataInterval = Me.DataInterval
        LTData.TimeType = Me.TimeType
        _children.Add(LTData)
        Return LTData
    End Function
#End Region

    Public Overrides Sub Draw(ByVal disp As Displayer)
        disp.DrawSeries(Me)
    End Sub

    ''' <summary>
    ''' For a live series with a bar limit, index 0 maps to the oldest bar in the newest
    ''' NumHistoricalBars bars. For example, with Count 500 and a limit of 100, the offset is
    ''' 400, so index 0 reads source index 400. On any exception, the error is logged and
    ''' Nothing is returned.
    ''' </summary>
    Public Function GetData(ByVal historicalIndex As Integer, ByVal type As ChartDataType) As Object
        Dim dataSet As Object = Nothing
        Try
            Dim originalIndx As Integer = Me.Count()
            Dim startIndx As Integer = 0
            If _numHistoricalBars <> MaxBarsAvailable AndAlso Me.Live Then
                startIndx = originalIndx - _numHistoricalBars
            End If 'else StartIndx is zero and includes all data
            dataSet = _dataSource.GetData(historicalIndex + startIndx, type, Me)
        Catch e As Exception
            Foundation.logger.AddLine(MessageType.Exceptions, "Exception in SeriesType/GetData: " + e.Message & vbNewLine & e.StackTrace)
        End Try
        Return dataSet
    End Function

    ''' <summary>
    ''' Unlike the indexed overload, this one reads from source index 0 with no live-window
    ''' offset. It writes Count() values, so output must already hold at least that many
    ''' elements.
    ''' </summary>
    Public Function GetData(ByVal type As ChartDataType, ByRef output() As Double) As Double()
        For x As Integer = 0 To Me.Count() - 1
            output(x) = _dataSource.GetData(x, type, Me)
        Next
        Return output
    End Function

    ''' <summary>
    ''' Builds the key Underlying.DataInterval.TimeType.Name followed by a range suffix. A live
    ''' series ends with its bar limit, for example "EUR/USD.5.0.main.100". A historical series
    ''' ends with FromBar_ToBar from its DateRange.
    ''' </summary>
    Public Shared Function GetHashName(ByVal ser As SeriesType) As String
        Dim RangeLast As String = ""
        If Not ser.Live Then
            RangeLast = "." & ser.DateRange.FromBar & "_" & ser.DateRange.ToBar.ToString
        Else

            RangeLast = "." & ser.NumHistoricalBars
        End If

        Return ser.Underlying & "." & ser.DataInterval & "." & CInt(ser.TimeType) & "." & ser.Name & RangeLast
    End Function


    Public Overrides Sub Hide(ByVal disp As Displayer)
        disp.HideSeries(Me)
    End Sub


End Class
