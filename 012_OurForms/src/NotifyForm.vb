Imports Foundation.logger
Imports System.ComponentModel
Imports Utilities.QuickFixException.ErrorTypeList
Imports System.IO
Imports Utilities.WhiteLabelSupport
Imports System.Drawing.Printing
Imports Nevron.UI
Imports OurControls
Imports Nevron.UI.WinForm.Controls
Imports Utilities
Imports Processing
Imports Foundation

''' <summary>
''' Either constructor runs Init and then SetTitle. SetTitle is what starts the close timer, so a
''' form whose SetTitle returns early never raises CloseMe on its own.
''' </summary>
Public Class NotifyForm
    Inherits BaseForm
    Implements Views.INotifier
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, which is why TimerFired marshals
    ''' back to the UI thread before touching any state.
    ''' </summary>
    Private WithEvents _myTimer As Timers.Timer
    Private Delegate Sub TimerFiredDel(ByVal myObject As Object, ByVal myEventArgs As System.Timers.ElapsedEventArgs)
    ''' <summary>
    ''' Tick length in milliseconds. Init divides the close delay by it and creates the timer with
    ''' the same 250, so both must change together.
    ''' </summary>
    Private Const TIMER_INTERVAL As ULong = 250
    Private Delegate Sub closeNotifierDelegate()
    Private Delegate Sub showMeDelegate()

    Private _timerCount As Integer
    Private _id, _executionId, _clientOrderId, _ccy, _amt, _rate, _executedDate As String
    ''' <summary>
    ''' _intervalInMS is the close delay in milliseconds. _intervalsBeforeClose is that delay as a
    ''' count of 250 ms ticks, derived once in Init.
    ''' </summary>
    Private _intervalInMS, _intervalsBeforeClose As ULong
    Private _orderType, _message As String
    Private _order As Utilities.BaseOrderType
    Private _rejectReason, _orderStatus As String
    ''' <summary>
    ''' True while a save or print dialog is open; HideMe ignores close requests while it is set.
    ''' </summary>
    Private _doNotClose As Boolean
    ''' <summary>
    ''' ReadOnly can still be assigned in the constructor. The exception constructor clears it when
    ''' SetTitle fails, and the order constructor always leaves it True.
    ''' </summary>
    Private ReadOnly _valid As Boolean = True
    Private _side As Utilities.QuickFixEngineConstants.SideType
    ''' <summary>
    ''' Appended to the order id to suggest the file name in the save dialog.
    ''' </summary>
    Public Const TextExtension As String = ".txt"
    ''' <summary>
    ''' Holds the temporary ticket file open between NPrintCommand_Click and the PrintPage callback
    ''' that reads it.
    ''' </summary>
    Private _streamToPrint As StreamReader
    Private _printFont As Font
    Private _fillAmount As String
    ''' <summary>
    ''' Raised on the UI thread by the timer and by the OK button; raising it does not close this
    ''' form.
    ''' </summary>
    Public Event CloseMe As Views.CloseEventHandler Implements Views.INotifier.CloseMe
    ''' <summary>
    ''' Init must run first because it loads _orderStatus and _rejectReason from the order. They are
    ''' then overwritten with "8" and the exception's message before SetTitle reads them.
    ''' </summary>
    Public Sub New(ByVal ex As QuickFixException, ByVal secondsBeforeClose As ULong)
        Init(secondsBeforeClose, ex.OriginalOrder, ex.ErrorType1)
        _orderStatus = "8"
        _rejectReason = ex.DisplayedMessage
        If Not SetTitle() Then _valid = False
    End Sub
    ''' <summary>
    ''' Here SetTitle's result is ignored, so Valid stays True.
    ''' </summary>
    Public Sub New(ByRef order As Utilities.BaseOrderType, ByVal secsBeforeClose As ULong)
        Init(secsBeforeClose, order)
        SetTitle()
    End Sub

    ''' <summary>
    ''' Only Init turns this into a tick count, so setting it after construction does not change
    ''' when the form closes.
    ''' </summary>
    Public Property Interval As ULong
        Get
            Return _intervalInMS
        End Get
        Set(ByVal value As ULong)
            _intervalInMS = value
        End Set
    End Property
    Public Overloads Property Id As String Implements Views.INotifier.Id

        Get
            Return _id
        End Get
        Set(ByVal value As String)
            ' The literal "N/A" is swapped for the localized resource string before it is stored
            ' and displayed.
            If value = "N/A" Then
                value = My.Resources.Resources.na
            End If
            _id = value
            NotifyControl1.lblIDVal.Item.Text = value
        End Set
    End Property
    Public Overloads Property ExecutionId As String Implements Views.INotifier.ExecutionId
        Get
            Return _executionId
        End Get
        Set(ByVal value As String)
            _executionId = value
            NotifyControl1.lblExecutionIDVal.Item.Text = value
        End Set
    End Property
    Public Overloads Property ClientOrderId As String Implements Views.INotifier.ClientOrderId
        Get
            Return _clientOrderId
        End Get
        Set(ByVal value As String)
            _clientOrderId = value
        End Set
    End Property
    Public Property OrderType As String
        Get
            Return _orderType
        End Get
        Set(ByVal value As String)
            ' Only exact matches are translated. For example, Init can build "OCO - IFD", which
            ' matches neither case and is shown as is.
            Select Case value
                Case "IFD"
                    value = My.Resources.Resources.ifd
                Case "Mass Order"
                    value = My.Resources.Resources.massorder
            End Select
            _orderType = value
            NotifyControl1.lblOrderTypeVal.Item.Text = value
        End Set
    End Property
    Public Property Message As String
        Get
            Return _message
        End Get
        Set(ByVal value As String)
            ' "user cancel" and "N/A" become localized text; any other value is stored and shown
            ' unchanged.
            Select Case value
                Case "user cancel"
                    value = My.Resources.Resources.usercancelled
                Case "N/A"
                    value = My.Resources.Resources.na
            End Select
            _message = value
            NotifyControl1.lblReasonVal.Item.Text = value
            NotifyControl1.lblReasonVal.BackColor = Me.BackColor
        End Set
    End Property
    Public Property CurrencyPair As String
        Get
            Return _ccy
        End Get
        Set(ByVal value As String)
            _ccy = value
            NotifyControl1.lblCCYVal.Item.Text = value
        End Set
    End Property

    Public Property TotalAmount As String
        Get
            Return _amt
        End Get
        Set(ByVal value As String)
            _amt = value
            ' Null or empty becomes "0" in both the field and the label, so the getter never
            ' returns an empty amount.
            If String.IsNullOrEmpty(value) Then _amt = "0"
            NotifyControl1.lblAmountVal.Item.Text = _amt
        End Set
    End Property
    Public Property FillAmount As String
        Get
            Return _fillAmount
        End Get
        Set(ByVal value As String)
            If value = "N/A" Then
                value = My.Resources.Resources.na
            End If
            _fillAmount = value
            NotifyControl1.lblFillAmountVal.Item.Text = value
        End Set
    End Property
    Public Property Rate As String
        Get
            Return _rate
        End Get
        Set(ByVal value As String)

            If value = "N/A" Then
                value = My.Resources.Resources.na
            End If
            _rate = value
            NotifyControl1.lblRateVal.Item.Text = value
        End Set
    End Property
    Public Property Position As Utilities.QuickFixEngineConstants.SideType
        Get
            Return _side
        End Get
        Set(ByVal value As Utilities.QuickFixEngineConstants.SideType)
            _side = value
            ' Any side other than BUY shows the sell text.
            If _side = Utilities.QuickFixEngineConstants.SideType.BUY Then
                NotifyControl1.lblSideVal.Item.Text = My.Resources.Resources.buy
            Else
                NotifyControl1.lblSideVal.Item.Text = My.Resources.Resources.sell
            End If
        End Set
    End Property
    Public Property ExecutedDate As String
        Get
            Return _executedDate
        End Get
        Set(ByVal value As String)
            _executedDate = value
            NotifyControl1.lblExecutionTimeVal.Item.Text = value
        End Set
    End Property
    'this procedure closes notifier window when we have void result because of timeout. 
    Private Sub TimerFired(ByVal myObject As Object, ByVal myEventArgs As System.Timers.ElapsedEventArgs)
        ' Elapsed arrives off the UI thread. BeginInvoke queues the same call on the form's thread
        ' without blocking the timer thread, so _timerCount is only changed on the UI thread.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New TimerFiredDel(AddressOf TimerFired), myObject, myEventArgs)
        Else
            _timerCount += 1
            ' Example: 5 seconds gives 5000 \ 250 = 20 ticks, so CloseMe is raised on the 20th
            ' tick, about 5 s after SetTitle enabled the timer. With 0 seconds the limit is 0, and
            ' the first tick closes.
            If _timerCount >= _intervalsBeforeClose Then
                ' Stopped before raising, so a later tick cannot raise CloseMe again.
                _myTimer.Enabled = False
                RaiseEvent CloseMe(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empty; the host form is not used by this class.
    ''' </summary>
    Public Sub SetHostForm(ByVal hostform As Form) Implements Views.INotifier.SetHostForm
    End Sub
    Public ReadOnly Property Valid As Boolean
        Get
            Return _valid
        End Get
    End Property
    ''' <summary>
    ''' Shared setup for both constructors. It builds the controls, copies the order's fields
    ''' through the property setters so the labels fill as it goes, and derives the tick count. err
    ''' is only passed on to GetRateSize.
    ''' </summary>
    Private Sub Init(ByVal secsBeforeClose As ULong, ByRef order As Utilities.BaseOrderType, Optional ByVal err As QuickFixException.ErrorTypeList = Nothing)

        InitializeComponent()
        _order = order
        _orderStatus = _order.OrdStatus
        _doNotClose = False
        _intervalInMS = secsBeforeClose * 1000
        ' Reads back through the Interval property, so it uses the value just stored.
        _intervalsBeforeClose = Interval \ TIMER_INTERVAL
        ' The timer is created disabled; SetTitle attaches TimerFired and enables it.
        _myTimer = New System.Timers.Timer(250)
        _timerCount = 0
        InitializeStaticData()
        Me.Position = order.Side
        CurrencyPair = order.CurrencyPair
        ' A parent of type QFOrderCancelOrder sets the prefix "OCO - " so the next line appends to
        ' it. Otherwise OrderType is still Nothing, and the append yields just the type string.
        If _order.ParentOrder.GetType Is GetType(Utilities.QFOrderCancelOrder) Then
            OrderType = "OCO - "
        End If
        OrderType &= order.OrderTypeAsString
        ' If GetRateSize takes these ByRef, VB passes the property values in and writes the
        ' results back through the setters, which also updates the rate, amount and fill labels.
        order.GetRateSize(Rate, TotalAmount, FillAmount, err)

        ' Uses the current fill's time unless the status is "4", in which case the order's own
        ' TransactTime is shown. Both are converted to local time.
        If order.CurrentFill() IsNot Nothing AndAlso _orderStatus <> "4" Then

            ExecutedDate = order.CurrentFill.TransactTime.ToLocalTime.ToString
        Else
            ExecutedDate = order.TransactTime.ToLocalTime.ToString
        End If

        If order.IsTakeProfit Then
            Message = My.Resources.Resources.takeprofit
        ElseIf order.IsStopLoss Then
            Message = My.Resources.Resources.stoploss
        Else
            ' An empty message clears the reason label; SetTitle later writes the reject reason
            ' straight into that label.
            Message = ""
        End If

        ' Default reason text, which the exception constructor replaces afterwards.
        _rejectReason = _order.OrdStatusString

        PrintDialog1.Document = PrintDocument1

        ' Shares one PrinterSettings object, so the printer chosen in the dialog is the one
        ' PrintDocument1.Print uses.
        PrintDialog1.PrinterSettings = PrintDocument1.PrinterSettings

    End Sub
    Private Sub InitializeStaticData()

        btnClose.Text = My.Resources.Resources.ok
    End Sub
    ''' <summary>
    ''' Sets the title, identifiers and reason according to _orderStatus, then starts the close
    ''' timer. It returns False only when reading the order fails in the "2" branch, and that early
    ''' return also skips HideMassOrderLabels and the timer.
    ''' </summary>
    Private Function SetTitle() As Boolean
        ' The reason labels start hidden; only the "4" branch and the non-expired Else branch show
        ' them.
        NotifyControl1.lblReason.Visible = False
        NotifyControl1.lblReasonVal.ForeColor = Color.DarkBlue
        NotifyControl1.lblReasonVal.Visible = False
        Select Case _orderStatus
            Case "4"
                Me.Text = My.Resources.Resources.ordercancelled
                NotifyControl1.lblReason.Visible = True
                NotifyControl1.lblReasonVal.Visible = True
                ' Order matters: the margin check runs first, then the generic cancel texts are
                ' replaced, and the account is appended last so it survives both replacements.
                If _rejectReason.Contains("Insufficient Margin") Then
                    _rejectReason = My.Resources.Resources.insufficientmargin
                End If

                If _rejectReason = "Cancelled" Or _rejectReason.Contains("N/A") Or _rejectReason.Contains("user cancel") Then
                    _rejectReason = My.Resources.Resources.cancelled
                    ' With WhenToExpire '3', the generic cancel text becomes the check-expiration
                    ' resource instead.
                    If _order.WhenToExpire = "3"c Then
                        _rejectReason = My.Resources.Resources.checkexpiration
                    End If
                End If

                ' Example: reason "Cancelled" with account "A1" becomes the localized cancelled
                ' text followed by ": A1". With no account the text is unchanged.
                Dim t As String = _rejectReason
                If Not String.IsNullOrEmpty(_order.RejectedAccount) Then
                    t &= ": " & _order.RejectedAccount
                End If
                _rejectReason = t



                NotifyControl1.lblReasonVal.Item.Text = _rejectReason
                ' Called after _rejectReason is final, because AdjustHeight measures that string.
                AdjustHeight()
                ExecutionId = "N/A"

                ' Failures reading the ids are logged and the form still opens.
                Try
                    Id = _order.CXOrderID
                    ClientOrderId = _order.ClientOrderId
                Catch ex As Exception
                    logger.AddLine(MessageType.CATCH_EXCEPTION, "Exception in NotifyForm/SetTittle: " & ex.Message & vbNewLine & ex.StackTrace)
                End Try

            Case "1"
                Me.Text = My.Resources.Resources.partialfill
                Try
                    Id = _order.CXOrderID
                    ExecutionId = _order.CurrentFill.ExecId
                    ClientOrderId = _order.ClientOrderId
                Catch ex As Exception
                    logger.AddLine(MessageType.CATCH_EXCEPTION, "Exception in NotifyForm/SetTittle: " & ex.Message & vbNewLine & ex.StackTrace)
                End Try

            Case "2"
                Me.Text = My.Resources.Resources.filledorders
                Try
                    ' A mass order has no fill to read, so it gets no execution id, takes its own
                    ' title and loses save and print.
                    If _order.GetType IsNot GetType(Utilities.QFMassOrder) Then
                        ExecutionId = _order.CurrentFill.ExecId
                    Else
                        Me.Text = My.Resources.Resources.massorderaccepted
                        NSaveCommand.Enabled = False
                        NPrintCommand.Enabled = False
                    End If
                    Id = _order.CXOrderID
                    ClientOrderId = _order.ClientOrderId
                Catch ex As Exception
                    logger.AddLine(MessageType.CATCH_EXCEPTION, "Exception in NotifyForm/SetTittle: " & ex.Message & vbNewLine & ex.StackTrace)
                    ' The only branch that reports failure; the exception constructor then sets
                    ' Valid to False.
                    Return False
                End Try

            Case Else
                If _order.GetType IsNot GetType(Utilities.QFMassOrder) Then
                    Me.Text = My.Resources.Resources.rejectedorder
                Else
                    Me.Text = My.Resources.Resources.massorderreject
                    NSaveCommand.Enabled = False
                    NPrintCommand.Enabled = False
                End If
                Try
                    ' Without a usable exchange id (empty or "UNKNOWN"), the client order id is
                    ' shown in both places.
                    If String.IsNullOrEmpty(_order.CXOrderID) OrElse _order.CXOrderID.Equals("UNKNOWN") Then
                        Id = _order.ClientOrderId
                        ClientOrderId = _order.ClientOrderId
                    Else
                        Id = _order.CXOrderID
                        ClientOrderId = _order.ClientOrderId
                    End If
                Catch ex As Exception
                    logger.AddLine(MessageType.CATCH_EXCEPTION, "Exception in NotifyForm/SetTittle: " & ex.Message & vbNewLine & ex.StackTrace)
                End Try

                ExecutionId = "N/A"
                ' Expired orders keep the reason labels hidden and change only the title and the
                ' button colour.
                If _orderStatus = "C" Then
                    Me.Text = My.Resources.Resources.orderexpired
                    btnClose.BackColor = Color.Brown
                Else
                    ' Comparisons are case-insensitive. "Trading Limit Exceeded" must equal the
                    ' lowered text exactly, while the closed-position text only needs to be
                    ' contained in it.
                    If _rejectReason.ToLower.Equals("trading limit exceeded") Then
                        _rejectReason = My.Resources.Resources.tradinglimitexceeded
                    ElseIf _rejectReason.ToLower.Contains("is already closed (too late to enter)") Then
                        _rejectReason = My.Resources.Resources.positionIsAlreadyClosed
                    End If
                    NotifyControl1.lblExecutionTime.Visible = False
                    NotifyControl1.lblReason.Visible = True
                    NotifyControl1.lblReasonVal.Visible = True
                    ' Example: with WhenToExpire '3', the reason "Unexpected error" becomes
                    ' "Unexpected error - check expiration".
                    If _order.WhenToExpire = "3"c AndAlso _rejectReason.ToLower.Contains("unexpected") Then
                        _rejectReason &= " - check expiration"
                    End If
                    NotifyControl1.lblReasonVal.Item.Text = _rejectReason
                    AdjustHeight()
                    btnClose.BackColor = Color.Brown
                End If
        End Select

        HideMassOrderLabels()
        ' Attached here rather than with Handles, so ticks are only counted once SetTitle reaches
        ' this point.
        AddHandler _myTimer.Elapsed, AddressOf TimerFired
        _myTimer.Enabled = True
        Return True
    End Function
    ''' <summary>
    ''' Hide the labels without values if it is a mass order.
    ''' </summary>
    Public Sub HideMassOrderLabels()
        ' Exact type test, so subclasses of QFMassOrder are not treated as mass orders.
        If _order.GetType Is GetType(Utilities.QFMassOrder) Then
            NotifyControl1.lblCCY.Visible = False
            NotifyControl1.lblCCYVal.Visible = False
            NotifyControl1.lblFillAmount.Visible = False
            NotifyControl1.lblFillAmountVal.Visible = False
            NotifyControl1.lblAmount.Visible = False
            NotifyControl1.lblAmountVal.Visible = False
            NotifyControl1.lblExecutionID.Visible = False
            NotifyControl1.lblExecutionIDVal.Visible = False
            NotifyControl1.lblSide.Visible = False
            NotifyControl1.lblSideVal.Visible = False
            NotifyControl1.lblID.Visible = False
            NotifyControl1.lblIDVal.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Grows the reason label to a whole number of its current heights so that wrapped text fits.
    ''' </summary>
    Private Sub AdjustHeight()
        ' for notifications with text asking user to check something. That may have two rows.

        Dim f As Font = NotifyControl1.lblReasonVal.Item.Style.FontInfo.ToFont
        Dim textHeight As Integer
        Dim textWidth As Integer
        ' The available width is the label width less its padding and margin on both sides.
        ' MeasureText hands back the wrapped size through textWidth and textHeight.
        Utilities.Utils.MeasureText(_rejectReason, f, textWidth, textHeight, NotifyControl1.lblReasonVal.Width - (NotifyControl1.lblReasonVal.Padding.Left + NotifyControl1.lblReasonVal.Padding.Right) - (NotifyControl1.lblReasonVal.Margin.Left + NotifyControl1.lblReasonVal.Margin.Right))

        ' Example: a label 13 px high with text measuring 30 px gives Ceiling(30 / 13) = 3 rows,
        ' so the label becomes 39 px. Text that fits on one line leaves the height unchanged.
        Dim rowsize As Double = Math.Ceiling(CDbl(textHeight) / CDbl((NotifyControl1.lblReasonVal.Size.Height)))
        NotifyControl1.lblReasonVal.Height = NotifyControl1.lblReasonVal.Size.Height * rowsize
    End Sub
    ''' <summary>
    ''' Rewrites the currency and id labels, then hides the rate for statuses "4", "8" and "C" and
    ''' for mass orders.
    ''' </summary>
    Private Sub UserControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


        NotifyControl1.lblCCYVal.Item.Text = CurrencyPair
        NotifyControl1.lblIDVal.Item.Text = Id
        If _orderStatus = "4" Or _orderStatus = "8" Or _orderStatus = "C" Or _order.GetType Is GetType(Utilities.QFMassOrder) Then
            RemoveRateInfo()
        Else
            NotifyControl1.lblRateVal.Item.Text = Rate
            NotifyControl1.lblExecutionTimeVal.Item.Text = ExecutedDate
        End If
        NSaveCommand.Properties.TooltipText = My.Resources.Resources.saveordertitle
        NPrintCommand.Properties.TooltipText = My.Resources.Resources.printordertitle

        ' Places the form at the bottom right of the primary screen's working area, using its
        ' final size.
        Me.Location = New Point(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)


    End Sub

    ''' <summary>
    ''' Moves the execution time into the rate row so no gap is left where the rate was.
    ''' </summary>
    Private Sub RemoveRateInfo()
        'When a reject occurs on the secondary fill there is no rate available.
        NotifyControl1.lblExecutionTime.Location = NotifyControl1.lblRate.Location
        NotifyControl1.lblRate.Visible = False
        NotifyControl1.lblRateVal.Visible = False
        NotifyControl1.lblExecutionTime.Visible = True
        ' Mass orders with other statuses keep the original execution time caption.
        If _orderStatus = "4" OrElse _orderStatus = "8" OrElse _orderStatus = "C" Then
            NotifyControl1.lblExecutionTime.Item.Text = My.Resources.Resources.time
        End If
    End Sub

    ''' <summary>
    ''' Runs on the thread that owns ClsGlobalConfig.DelegateForm; Invoke waits until the form is
    ''' shown.
    ''' </summary>
    Public Sub ShowMe() Implements Views.INotifier.ShowMe
        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim showmeDel As New showMeDelegate(AddressOf ShowMe)
            ClsGlobalConfig.DelegateForm.Invoke(showmeDel)
        Else
            Me.Show()
            Me.BringToFront()
        End If
    End Sub

    Public Sub ResetTimer() Implements Views.INotifier.ResetTimer
        ' Re-enables ticking without zeroing _timerCount, so counting continues from where it
        ' stopped.
        _myTimer.Enabled = True
    End Sub
    Public Function IsHidden() As Boolean Implements Views.INotifier.IsHidden
        ' A closed form is disposed, so this reports whether the form has been closed.
        Return Me.IsDisposed
    End Function

    Public Sub HideMe() Implements Views.INotifier.HideMe

        ' Uses synchronous Invoke, so the caller waits until Close has run on the UI thread.
        If Me.InvokeRequired Then
            Dim closeNotfierD As New closeNotifierDelegate(AddressOf HideMe)
            Me.Invoke(closeNotfierD)
        Else
            ' While a save or print is in progress, the request is dropped rather than deferred.
            If Not _doNotClose AndAlso Not Me.Disposing Then Me.Close()
        End If

    End Sub

    Private Sub NotifyForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler _myTimer.Elapsed, AddressOf TimerFired
        _myTimer.Enabled = False
        _myTimer.Dispose()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Stops the timer so no tick raises CloseMe a second time; closing the window is left to
        ' the CloseMe handlers.
        _myTimer.Enabled = False
        RaiseEvent CloseMe(Me) ' use our custom event to notify other form
    End Sub
    ''' <summary>
    ''' Builds the ticket text: a status heading first, then the common fields, the rate only for
    ''' statuses "1" and "2", then the execution time, and the reason only for "4" and the Else
    ''' statuses. The function name serves as its accumulator.
    ''' </summary>
    Private Function AsFile() As String
        AsFile = ""
        AsFile &= NotifyControl1.lblOrderType.Item.Text & ": " & OrderType & vbNewLine
        AsFile &= NotifyControl1.lblID.Item.Text & ": " & Id & vbNewLine
        AsFile &= NotifyControl1.lblExecutionID.Item.Text & ": " & NotifyControl1.lblExecutionIDVal.Item.Text & vbNewLine

        AsFile &= NotifyControl1.lblSide.Item.Text & ": " & NotifyControl1.lblSideVal.Item.Text & vbNewLine
        AsFile &= NotifyControl1.lblCCY.Item.Text & ": " & CurrencyPair & vbNewLine
        AsFile &= NotifyControl1.lblAmount.Item.Text & ": " & TotalAmount & vbNewLine
        AsFile &= NotifyControl1.lblFillAmount.Item.Text & ": " & FillAmount & vbNewLine

        Dim others As String
        others = NotifyControl1.lblExecutionTime.Item.Text & ": " & NotifyControl1.lblExecutionTimeVal.Item.Text & vbNewLine

        ' The heading becomes the first line of the ticket, which PrintPage prints in bold.
        Dim msg As String
        Select Case _orderStatus
            Case "4"
                msg = My.Resources.Resources.cancelledorder & vbNewLine
                Dim msginfo As String
                If _rejectReason = "Cancelled" Then
                    msginfo = _rejectReason
                Else
                    msginfo = _rejectReason
                End If
                others &= NotifyControl1.lblReason.Item.Text & ": " & msginfo & vbNewLine

            Case "1"
                AsFile &= NotifyControl1.lblRate.Item.Text & ": " & Rate & vbNewLine
                msg = My.Resources.Resources.partialfill & vbNewLine
            Case "2"
                AsFile &= NotifyControl1.lblRate.Item.Text & ": " & Rate & vbNewLine
                msg = My.Resources.Resources.orderfilled & vbNewLine
            Case "C"
                msg = My.Resources.Resources.orderexpired & vbNewLine
            Case Else
                msg = My.Resources.Resources.rejectedorder & vbNewLine
                others &= NotifyControl1.lblReason.Item.Text & ": " & _rejectReason & vbNewLine
        End Select

        If others IsNot Nothing Then AsFile &= others
        ' The heading is prepended here so it comes before all the field lines.
        msg &= AsFile

        Return msg
    End Function

    ''' <summary>
    ''' saves order ticket to disk as text file
    ''' </summary>
    ''' <param name="filename">file name we want the order saved to</param>
    ''' <returns>the file object created</returns>
    ''' <remarks></remarks>
    Private Function CreateOrderFile(ByVal filename As String) As FileInfo
        Dim myFile As New FileInfo(filename)
        ' CreateText creates or overwrites the file with UTF-8 text.
        Dim myWriter As StreamWriter = myFile.CreateText
        myWriter.WriteLine(AsFile)
        ' Ends the file with a blank line after the ticket.
        myWriter.Write(myWriter.NewLine)
        myWriter.Close()
        Return myFile
    End Function

    ''' <summary>
    ''' Procedure for the PrintPage event handler triggered by print operation by the PrintDocument object
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="ev">holds information about the page to print </param>
    ''' <remarks></remarks>
    Private Sub PrintPage(ByVal sender As System.Object, ByVal ev As Printing.PrintPageEventArgs)
        ' Draws the first line (the status heading) in bold, 25 px in from the page's top-left
        ' corner, and the rest of the file below it.
        Dim pageBounds As Rectangle = ev.PageBounds  'holds our page boundaries
        pageBounds.Y += 25  'adds a margin at the top
        pageBounds.X += 25  'adds a margin at the left
        Dim textContent As String = _streamToPrint.ReadLine
        Dim fontProperties As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        ev.Graphics.DrawString(textContent, fontProperties, Brushes.Black, pageBounds)
        ' Moves down one bold line height plus 3 px before the body.
        pageBounds.Y += CInt(fontProperties.GetHeight(ev.Graphics)) + 3 'adds height of line used for subject and a space.
        fontProperties.Dispose()
        pageBounds.X += 2           'extra margin on left side of text box.
        ' The body box is 75 px narrower than the page bounds, so wrapped text stays off the right
        ' edge.
        Dim boxRegion As New Rectangle(pageBounds.X, pageBounds.Y, pageBounds.Width - 75, pageBounds.Height)
        textContent = _streamToPrint.ReadToEnd
        Dim stringFormatForBody As New StringFormat()
        stringFormatForBody.Alignment = StringAlignment.Near
        ev.Graphics.DrawString(textContent, _printFont, Brushes.Black, boxRegion, stringFormatForBody)
        ' Everything goes on one page.
        ev.HasMorePages = False
    End Sub

    ''' <summary>
    ''' save the order as a plain text file to disk when user presses file button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NSaveCommand_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles NSaveCommand.Click

        Dim initialPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' Opens in the last folder a ticket was saved to, falling back to the user's documents
        ' folder.
        SaveFileDialog1.InitialDirectory = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.SAVED_LATEST_ORDER_TICKET_DIR, initialPath)
        SaveFileDialog1.RestoreDirectory = True
        SaveFileDialog1.Filter = "Order Tickets (*.txt)|*.txt"
        SaveFileDialog1.FilterIndex = 1
        ' Suggests the order id as the file name; for example, id 12345 gives "12345.txt".
        SaveFileDialog1.FileName = Id & TextExtension
        ' Blocks HideMe and repeat clicks while the modal dialog is open.
        _doNotClose = True
        NSaveCommand.Enabled = False
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim myfile As String
            myfile = SaveFileDialog1.FileName
            ' Writes the ticket, then stores its folder so the next save starts there.
            Try
                CreateOrderFile(myfile)
                'persist path so we can return to it
                WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.SAVED_LATEST_ORDER_TICKET_DIR, Nothing) = Path.GetDirectoryName(SaveFileDialog1.FileName)
            Catch ex As Exception
                logger.AddLine(MessageType.CATCH_EXCEPTION, "Exception in NotifyForm/SaveClick: " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End If
        NSaveCommand.Enabled = True
        _doNotClose = False
    End Sub

    ''' <summary>
    ''' send the text file to the printer when user presses printer button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NPrintCommand_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles NPrintCommand.Click

        ' Same guard as for saving: no closing and no second click while printing.
        _doNotClose = True
        NPrintCommand.Enabled = False

        If (Me.PrintDialog1.ShowDialog() = DialogResult.OK) Then
            Dim filename As String
            Dim fi As FileInfo
            ' GetTempFileName creates a unique empty file, which CreateOrderFile then overwrites
            ' with the ticket.
            filename = IO.Path.GetTempFileName()
            fi = CreateOrderFile(filename)
            'file to print
            PrintDocument1.DocumentName = filename
            'dictate to the program what has to be done when we print the document right here inline
            Try
                ' PrintPage reads from this reader. Print runs synchronously, so the Finally block
                ' only closes and deletes the file after the page has been drawn.
                _streamToPrint = New StreamReader(filename)
                Try
                    _printFont = New Font("Arial", 10)
                    AddHandler PrintDocument1.PrintPage, AddressOf PrintPage
                    PrintDocument1.Print()
                Finally
                    RemoveHandler PrintDocument1.PrintPage, AddressOf PrintPage
                    If _printFont IsNot Nothing Then _printFont.Dispose()
                    _streamToPrint.Close()
                    fi.Delete()
                    NPrintCommand.Enabled = True
                End Try
            Catch ex As Exception
                ' Errors opening the file or printing are logged, and the button is re-enabled on
                ' every path.
                logger.AddLine(MessageType.CATCH_EXCEPTION, "Exception in NotifyForm/PrintClick: " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
            NPrintCommand.Enabled = True
        Else
            NPrintCommand.Enabled = True
        End If

        _doNotClose = False
    End Sub
End Class
