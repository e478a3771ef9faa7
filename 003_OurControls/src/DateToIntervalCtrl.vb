Imports Foundation
Imports Utilities
Imports TradeBaseClasses
''' <summary>
''' Keeps a chart's history start date and its bar count in step for the current Interval and
''' TimeType. A user change to either value recalculates the other through SetHistoricDate and then
''' raises ValueChanged. The _ignoreEvent flag stops the control's own updates from running the
''' handlers again. IntervalChanged resets limits and values for a new time frame. Mode shows or
''' hides the bar row.
''' </summary>
Public Class DateToIntervalCtrl
    Private _ignoreEvent As Boolean
    ''' <summary>
    ''' Values for SetHistoricDate's change argument: NewInterval derives the date from the bars,
    ''' and any other value derives the bars from the date.
    ''' </summary>
    Public Const NewInterval As Integer = 1
    Public Const DateChanged As Integer = 2
    Private _timetype As String
    Private _interval As Integer
    Private _small As Integer
    Private _large As Integer

    Public Event ValueChanged()

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _interval = 1
        _timetype = "Minutes"
        _small = 25
        _large = 45
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property MaxDate() As Date
        Get
            Return dtpStartDate.MaxDate
        End Get
        Set(ByVal value As Date)
            dtpStartDate.MaxDate = value
        End Set

    End Property


    Public Property FromDate() As Date
        Get
            Return dtpStartDate.Value
        End Get
        Set(ByVal value As Date)
            ' The picker throws for dates outside MinDate and MaxDate; such a date is logged and
            ' the old value is kept.
            Try
                dtpStartDate.Value = value
            Catch ex As Exception
                logger.AddLine(logger.MessageType.ErrManualReview, String.Concat("Exception in DateToIntervalCtrl/FromDate: ", ex.Message, _
                                                                                  vbCrLf, ex.StackTrace))
            End Try
        End Set
    End Property
    Public Enum ModeType
        DateMode
        DateBarsMode
    End Enum
    Private _mode As ModeType
    Public Property Mode() As ModeType
        Get
            Return _mode
        End Get
        Set(ByVal value As ModeType)
            _mode = value
            ' Only DateBarsMode shows the bar counter, and the height switches between _small and
            ' _large.
            Dim vis As Boolean = _mode <> ModeType.DateMode
            nudHistoricIntervals.Visible = vis
            lblBars.Visible = vis
            If _mode = ModeType.DateMode Then
                Me.Height = _small
            Else
                Me.Height = _large
            End If
        End Set
    End Property

    Public Property TimeType() As String
        Get
            Return Me._timetype
        End Get
        Set(ByVal value As String)
            _timetype = value
        End Set
    End Property

    Public Property Interval() As Integer
        Get
            Return _interval
        End Get
        Set(ByVal value As Integer)
            _interval = value
        End Set
    End Property

    Public ReadOnly Property MinutesFromNow() As Integer
        Get
            Return Convert.ToInt32(nudMinutesFromNow.Value)
        End Get
    End Property

    Public Property StartBar() As Integer
        Get
            Return CInt(nudHistoricIntervals.Value)
        End Get
        Set(ByVal value As Integer)
            ' Throws outside the counter's range; inside it, the counter's handler moves the date
            ' and raises ValueChanged.
            nudHistoricIntervals.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The five- and thirty-minute frames divide the minute count, so 97 minutes gives 19 or 3
    ''' bars. Hours count whole elapsed hours, so 2 days 5 h 40 min gives 53. Daily uses whole days,
    ''' and any other DataType returns 0.
    ''' </summary>
    Public Shared Function CalculateBarsInTimeInterval(ByRef ser As SeriesType, ByVal startDate As Date) As Integer
        Dim ts As TimeSpan = Date.Now - startDate
        Dim i As Integer = 0
        Dim minutes As Integer = Utilities.Utils.MinutesFromDate(startDate)

        Select Case ser.DataType
            Case Utilities.GraphTime.OneMin
                i = minutes
            Case Utilities.GraphTime.fivemin
                i = minutes \ 5
            Case Utilities.GraphTime.OneHour
                i = ts.Hours + (ts.Days * 24)
            Case Utilities.GraphTime.thirtymin
                i = minutes \ 30
            Case Utilities.GraphTime.OneDay
                i = ts.Days
        End Select
        Return i
    End Function

    ''' <summary>
    ''' Works back from now by numberOfBars bar lengths, so 10 thirty-minute bars is 300 minutes
    ''' earlier; an unmatched DataType returns now.
    ''' </summary>
    Public Shared Function CalculateDateFromIntervals(ByRef ser As SeriesType, ByVal numberOfBars As Integer) As Date
        Dim now As Date = Date.Now
        Select Case ser.DataType
            Case Utilities.GraphTime.OneMin
                now = now.AddMinutes(0 - numberOfBars)
            Case Utilities.GraphTime.fivemin
                now = now.AddMinutes((0 - numberOfBars) * 5)
            Case Utilities.GraphTime.OneHour
                now = now.AddHours((0 - numberOfBars) * 1)
            Case Utilities.GraphTime.thirtymin
                now = now.AddMinutes((0 - numberOfBars) * 30)
            Case Utilities.GraphTime.OneDay
                now = now.AddDays((0 - numberOfBars) * 1)
        End Select
        Return now
    End Function

    Public Sub SetHistoricDate(ByVal change As Integer)
        Dim ser As New SeriesType(Nothing)
        ser.DataInterval = Interval
        ser.TimeType = Utilities.Utils.GetIntervalType(TimeType)
        Me._ignoreEvent = True
        If change = DateToIntervalCtrl.NewInterval Then
            dtpStartDate.Value = CalculateDateFromIntervals(ser, CInt(nudHistoricIntervals.Value))
        Else
            nudHistoricIntervals.Value = CalculateBarsInTimeInterval(ser, dtpStartDate.Value)
        End If
        ' The hidden minutes counter is refreshed after the picker holds its final date.
        nudMinutesFromNow.Value = Utilities.Utils.MinutesFromDate(dtpStartDate.Value)
        Me._ignoreEvent = False
    End Sub

    Private Sub nudHistoricIntervals_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudHistoricIntervals.ValueChanged
        If Not Me._ignoreEvent Then
            SetHistoricDate(DateToIntervalCtrl.NewInterval)
            RaiseEvent ValueChanged()
        End If
    End Sub

    Private Sub dtpStartDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpStartDate.ValueChanged
        If Not Me._ignoreEvent Then
            SetHistoricDate(DateToIntervalCtrl.DateChanged)
            RaiseEvent ValueChanged()
        End If
    End Sub

    ''' <summary>
    ''' Runs with events suppressed, so it raises no ValueChanged. The earliest allowed date sets
    ''' the picker's lower bound, and its bar count caps the counter. The date then moves by the day
    ''' count returned for dataPoints, and the counter is set from that date.
    ''' </summary>
    Public Sub IntervalChanged(ByVal timeType As Utilities.TimeIncrement, ByVal newInterval As Integer, Optional ByVal dataPoints As Integer = 200)
        Me._ignoreEvent = True
        Me.TimeType = If(timeType = Utilities.TimeIncrement.HourIncrement, Utilities.Utils.Hours, If(timeType = Utilities.TimeIncrement.DayIncrement, Utilities.Utils.Days, Utilities.Utils.Minutes))
        Me.Interval = newInterval

        Dim daysToDL As Double
        Dim minDate As Date
        Dim ser As New SeriesType(Nothing)
        ser.DataInterval = Me.Interval
        ser.TimeType = timeType
        minDate = DataSource.GetEarliestDateAllowed(ser.DataType)
        ' MinDate is set before Value so that assigning the earliest date stays in range.
        dtpStartDate.MinDate = minDate
        dtpStartDate.Value = minDate
        nudHistoricIntervals.Maximum = CalculateBarsInTimeInterval(ser, dtpStartDate.Value)
        daysToDL = Utilities.Utils.GetDaysToDownload(Now.ToUniversalTime, ser.DataType, dataPoints)
        dtpStartDate.Value = Now.AddDays(daysToDL)

        nudHistoricIntervals.Value = CalculateBarsInTimeInterval(ser, dtpStartDate.Value)
        Me._ignoreEvent = False
    End Sub
End Class
