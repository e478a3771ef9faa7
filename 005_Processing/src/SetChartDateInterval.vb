Imports TradeBaseClasses
Imports Utilities
Imports Foundation
Imports localizedMsg = Processing.My.Resources.Resources
''' <summary>
''' Lets the user pick a from/to window over the Displayer's drawn series, then either applies it as
''' the chart view or dumps that slice of data, depending on Mode. The constructor stores the
''' Displayer, sets localized captions and the earliest allowed date. Load fills the downloaded-span
''' labels from the first and last bars and seeds the pickers from the current view. On OK,
''' ValidateDate bounds the range by the last bar and the server time before it is used. Set Mode
''' before showing the form, since only its setter changes the captions.
''' </summary>
Public Class SetChartDateInterval
    Inherits BaseForm

#Region "Members"

    ''' <summary>
    ''' Source of the bar dates and target of the chosen range; assigned in the constructor before
    ''' anything reads it.
    ''' </summary>
    Private _disp As TradeBaseClasses.Displayer

    Private _fromDate As DateTime

    'flag to save mode
    Private _mode As Boolean
    
    'fields to avoide replacments
    Const PM As String = "PM"
    Const AM As String = "AM"

#End Region

#Region "Constants"
    ''' <summary>
    ''' Only InvalidFROM_DATE is raised in this class; InvalidFROM_DATE2 only picks another message
    ''' in SetErrorMsg.
    ''' </summary>
    Const InvalidFROM_DATE As Integer = 1
    Const InvalidFROM_DATE2 As Integer = 3
    ''' <summary>
    ''' Passed as the CurrentView argument: Load reads with SAVE_DATA_MODE (True), OK writes with
    ''' SET_VIEW (False).
    ''' </summary>
    Const SAVE_DATA_MODE As Boolean = True
    Const SET_VIEW As Boolean = False
#End Region

#Region "Common form events"
    Private Sub btnApplyDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyDate.Click
        Dim r As New dateRange(TimeFormat.FULL_DETAILS)
        r.SetRange(dateFromDay.Value, dateToDay.Value)
        ' The picker values are passed ByRef, so VB writes a clamped toDate back into dateToDay
        ' after the call; r was already built from the values before clamping.
        If ValidateDate(dateFromDay.Value, dateToDay.Value) Then
            If Not _mode Then
                _disp.CurrentView(SET_VIEW) = r
            Else
                _disp.DumpData(r)
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            lblError.Visible() = True
        End If
    End Sub
    Private Function ValidateDate(ByRef fromdate As Date, ByRef toDate As Date) As Boolean

        ' The newest bar's time is the upper bound for the range.
        Dim lastDate As Date = _disp.DrawnSeries.GetData(_disp.DrawnSeries.Count - 1, ChartDataType.BarDateTime)

        ' A last bar later than server time is capped one second before it, e.g. server 10:00:00
        ' with last bar 10:00:30 gives 09:59:59.
        If lastDate > QuickFixEngine.ServerTime.ToLocalTime() Then
            lastDate = QuickFixEngine.ServerTime.ToLocalTime.AddSeconds(-1)
        End If

        Dim isValid As Boolean = True

        ' A late To date is clamped, not rejected; From must then be strictly earlier than both
        ' bounds, e.g. last 12:00 and To 13:00 gives To 12:00, so From 12:00 fails.
        If toDate > lastDate Then
            toDate = lastDate
        End If

        If fromdate >= lastDate OrElse fromdate >= toDate Then
            setErrorMsg(InvalidFROM_DATE)
            Return False
        End If
        Return isValid
    End Function

    Private Sub SetErrorMsg(ByVal errorcode As Integer)

        ' Unknown codes leave the current error text unchanged.
        Select Case errorcode
            Case InvalidFROM_DATE
                Me.lblError.Text = localizedMsg.errorfromdate
            Case InvalidFROM_DATE2
                Me.lblError.Text = localizedMsg.errorfromdate2
        End Select
    End Sub

    Private Sub btnCancelDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelDate.Click
        Me.Close()
    End Sub
    
    Private Sub SetChartDateInterval_Load(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Me._fromDate = CDate(Me._disp.DrawnSeries.GetData(0, ChartDataType.BarDateTime))
            Dim _toDate = CDate(Me._disp.DrawnSeries.GetData(Me._disp.DrawnSeries.Count - 1, ChartDataType.BarDateTime))

            Dim firstDate As DateTime = _fromDate

            ' Daily series hide the time part in both pickers.
            If CType(_disp.DrawnSeries, DataSink).TimeType = TimeIncrement.Daily Then
                Me.dateFromDay.CustomFormat = "MM/dd/yyyy"
                Me.dateToDay.CustomFormat = "MM/dd/yyyy"

            End If

            Me.lblFirstDate.Text = firstDate.ToString
            Me.lblLastDate.Text = _toDate.ToString
            ' Any exception here is only logged, so the form still opens with the designer's
            ' default values.
            Dim r As dateRange = _disp.CurrentView(SAVE_DATA_MODE)

            Me.dateToDay.Value = r.To_date
            Me.dateFromDay.Value = r.From_date

        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, "Exception in setChartDateInterval/Load: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub
    Public Sub New(ByRef display As TradeBaseClasses.Displayer)
        MyBase.New()

        ' This method is required by the Windows Form Designer.
        Me._disp = display
        InitializeComponent()
        ' Runs after InitializeComponent because it writes to the controls; SetMinimumDate also
        ' needs _disp, which is already set.
        InitializeStaticData()
        SetMinimumDate()

    End Sub
    Private Sub SetMinimumDate()
        Try
            ' If the lookup fails, the pickers keep their default minimum.
            Dim minDate As DateTime = TradeBaseClasses.DataSource.GetEarliestDateAllowed(_disp.DrawnSeries.DataType)
            dateFromDay.MinDate = minDate
            dateToDay.MinDate = minDate
        Catch ex As Exception
        End Try
    End Sub
    Private Sub InitializeStaticData()
        Me.Label1.Text = localizedMsg.datadownloadfrom
        Me.lblDataView.Text = localizedMsg.changeview
        Me.lblFromDate.Text = localizedMsg.viewfrom & ":"
        Me.lblToDate.Text = localizedMsg.viewto & ":"
        Me.lblDownloadedFrom.Text = localizedMsg.viewfrom & ":"
        Me.lblDownloadedTo.Text = localizedMsg.viewto & ":"
        Me.Text = localizedMsg.showchartfrom
        Me.btnCancelDate.Text = localizedMsg.cancel
        Me.btnApplyDate.Text = localizedMsg.ok
    End Sub
#End Region

    Public Property Mode() As Boolean
        Get
            Return _mode
        End Get
        Set(ByVal value As Boolean)
            _mode = value
            ' Only True changes the captions, replacing the localized ones; False leaves them as
            ' they are.
            If _mode Then
                Me.Text = "Save Chart Data ..."
                lblDataView.Text = "Save:"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any edit to either picker hides the previous error until OK is pressed again.
    ''' </summary>
    Private Sub dateFromDay_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateFromDay.ValueChanged
        lblError.Visible = False
    End Sub

    Private Sub dateToDay_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dateToDay.ValueChanged
        lblError.Visible = False
    End Sub
End Class
