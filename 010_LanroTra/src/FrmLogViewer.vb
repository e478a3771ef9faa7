Imports System.Data.Common
Imports Views
Imports Foundation
Imports Nevron.UI.WinForm.Controls
Imports Utilities
Imports Processing


Partial Public Class FrmLogViewer
    Inherits BaseForm

    ''' <summary>
    ''' Backing tables for the three grids. The Create...Table methods build them on Load, and the
    ''' parse methods append rows to them through LoadDataRow.
    ''' </summary>
    Private logTableApplication As DataTable
    Private logTableActivity As DataTable
    Private logTableAudit As DataTable
    ''' <summary>
    ''' Each view wraps one table and is that grid's DataSource. Sorting by date is set on the view,
    ''' so the grid shows date order while the table keeps rows in the order they were loaded.
    ''' </summary>
    Private logTableView As DataView
    Private auditLogTableView As DataView
    Private logTableActivityView As DataView

    ''' <summary>
    ''' Running count of characters already taken from each log. The Get...Data methods pass it to
    ''' the logger as the offset for the next read, and EnableButton passes it to IsMoreData. Live
    ''' entries add their length too, so the count covers everything shown, not only chunks loaded
    ''' through Get More.
    ''' </summary>
    Dim _numCharsShownDataApplication As Integer
    Dim _numCharsShownDataActivity As Integer
    Dim _numCharsShownDataAudit As Integer

    Const DEFAULT_SHOWN_LINES As Integer = 100

    Const CHARS_PER_LINE As Integer = 100
    ''' <summary>
    ''' Minimum number of delimited fields an activity line must have. It matches the 13 columns
    ''' built in CreatelogTableActivity, and ParseActivityLogData drops any line with fewer fields.
    ''' </summary>
    Const ACTIVITY_LOG_COLUMNS As Integer = 13
    Const ACTIVITY As String = "Activity"

    ''' <summary>
    ''' A DateTimeFormatInfo built with its parameterless constructor is culture-independent. Every
    ''' timestamp is therefore parsed the same way whatever culture the user's machine is set to.
    ''' </summary>
    Private _dtinfo As New System.Globalization.DateTimeFormatInfo()

    ''' <summary>
    ''' The logger can raise its events off the UI thread. The parse methods use these delegates to
    ''' call themselves again through Invoke, so rows are only added to the bound tables on the
    ''' thread that owns the grids.
    ''' </summary>
    Private Delegate Sub parseActivityLogDataDel(ByVal line As String)
    Private Delegate Sub parseAuditDataDel(ByVal line As String)
    Private Delegate Sub parseLogDataDel(ByVal line As String, ByVal table As DataTable)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Must come after InitializeComponent, because it writes text into the controls that
        ' InitializeComponent creates.
        InitializeStaticData()

        ' Add any initialization after the InitializeComponent() call.
        If ClsGlobalConfig.ClientManager.ActiveClient.UserType <> UserType.MoneyManager Then
            ' With this page removed, SelectedTab can only be the application or activity page.
            ' The Else branches that handle the audit grid are then reachable only for money
            ' managers, and the Clear Audit Log menu item is hidden as well.
            TabControlLog.TabPages.Remove(TabPageMMAudit)
            NClearAuditLog.Properties.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Replaces the designer's fixed captions, menu texts and column headers with strings from the
    ''' resource file.
    ''' </summary>
    Private Sub InitializeStaticData()


        btnClose.Text = My.Resources.Resources.closeForm
        btnGetMoreData.Text = My.Resources.Resources.btngetmoredata

        NFileCommand.Properties.Text = My.Resources.Resources.filemenu
        NEditCommand.Properties.Text = My.Resources.Resources.editmenu
        NCopyCommand.Properties.Text = My.Resources.Resources.copy
        NSelectAllCommand.Properties.Text = My.Resources.Resources.selectall
        NSaveAsCommand.Properties.Text = My.Resources.Resources.saveas

        datetimeActivity.HeaderText = My.Resources.Resources.datetimecol
        datetimeapplication.HeaderText = My.Resources.Resources.datetimecol
        typeapplication.HeaderText = My.Resources.Resources.type
        messageapplication.HeaderText = My.Resources.Resources.messagecol
        fromActivity.HeaderText = My.Resources.Resources.from
        requestidActivity.HeaderText = My.Resources.Resources.requestidcol
        orderidActivity.HeaderText = My.Resources.Resources.orderid
        execidActivity.HeaderText = My.Resources.Resources.executionid
        currencyActivity.HeaderText = My.Resources.Resources.currencypair
        sideActivity.HeaderText = My.Resources.Resources.buysell
        amountActivity.HeaderText = My.Resources.Resources.amount
        rateActivity.HeaderText = My.Resources.Resources.rate
        statusActivity.HeaderText = My.Resources.Resources.status
        expirationActivity.HeaderText = My.Resources.Resources.expiration
        actionActivity.HeaderText = My.Resources.Resources.action
        typeActivity.HeaderText = My.Resources.Resources.type


        Me.Text = My.Resources.Resources.logviewer & "..."

        NClearActivityLog.Properties.Text = My.Resources.Resources.clearactivitylog
        NClearApplicationLog.Properties.Text = My.Resources.Resources.clearapplicationlog


        TabPageApplicationLog.Text = My.Resources.Resources.applicationlog
        TabPageActivityLog.Text = My.Resources.Resources.activitylog

        datetimeAudit.HeaderText = My.Resources.Resources.datetimecol
        TypeAudit.HeaderText = My.Resources.Resources.type
        MessageAudit.HeaderText = My.Resources.Resources.messagecol
    End Sub

    ''' <summary>
    ''' The order matters. The tables must exist and be bound before GetApplicationData and
    ''' GetActivityData parse into them. The logger handlers are attached only after that, so live
    ''' entries always land in tables that already exist. Audit history is not read here; it arrives
    ''' only through Get More or live events.
    ''' </summary>
    Private Sub frmLogViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CreateApplicationLogTable()
        CreatelogTableActivity()
        CreateAuditLogTable()
        GetApplicationData()
        GetActivityData()
        AddHandler logger.AddedApplicationLogData, AddressOf AddedApplicationLogData
        AddHandler logger.AddedActivityLogData, AddressOf AddedActivityLogData
        AddHandler logger.AddedAuditLogData, AddressOf AddedAuditLogData
        ' Sets the panel's top edge above the bottom of the form by the close button's height, the
        ' base form's border height and 10 more pixels.
        TableLayoutPanel1.Location = New Point(TableLayoutPanel1.Location.X, Me.Height - btnClose.Height - BaseForm.BorderSize.Height - 10)
    End Sub

    ''' <summary>
    ''' Detaches the three logger handlers when the form closes, so the logger stops calling into
    ''' the closed form.
    ''' </summary>
    Private Sub Cleanup() Handles Me.FormClosed
        RemoveHandler logger.AddedApplicationLogData, AddressOf AddedApplicationLogData
        RemoveHandler logger.AddedActivityLogData, AddressOf AddedActivityLogData
        RemoveHandler logger.AddedAuditLogData, AddressOf AddedAuditLogData
    End Sub

    Public Sub CreateApplicationLogTable()
        logTableApplication = New DataTable("logTable")
        Dim dateTimeColumn As New DataColumn("datetimeapplication", GetType(DateTime))
        Dim typeColumn As New DataColumn("typeapplication", GetType(String))
        Dim messageColumn As New DataColumn("messageapplication", GetType(String))
        logTableApplication.Columns.Add(dateTimeColumn)
        logTableApplication.Columns.Add(typeColumn)
        logTableApplication.Columns.Add(messageColumn)
        logTableView = New DataView(logTableApplication)
        dtgvLog.DataSource = logTableView
    End Sub

    ''' <summary>
    ''' Same layout as the application table: date, type and message, named to match the audit
    ''' grid's DataPropertyName values.
    ''' </summary>
    Public Sub CreateAuditLogTable()
        logTableAudit = New DataTable("auditTable")
        Dim dateTimeColumn As New DataColumn("datetimeaudit", GetType(DateTime))
        Dim typeColumn As New DataColumn("typeaudit", GetType(String))
        Dim messageColumn As New DataColumn("messageaudit", GetType(String))
        logTableAudit.Columns.Add(dateTimeColumn)
        logTableAudit.Columns.Add(typeColumn)
        logTableAudit.Columns.Add(messageColumn)
        auditLogTableView = New DataView(logTableAudit)
        dtgMoneyManagerAudit.DataSource = auditLogTableView
    End Sub

    ''' <summary>
    ''' Column order follows the field order of an activity line. Index 0 is parsed as a DateTime,
    ''' and indexes 1 to 12 are copied as plain strings by ParseActivityLogData.
    ''' </summary>
    Public Sub CreatelogTableActivity()
        logTableActivity = New DataTable("logTableActivity")
        Dim columns(12) As DataColumn
        columns(0) = New DataColumn("datetimeActivity", GetType(DateTime))
        columns(1) = New DataColumn("fromActivity", GetType(String))
        columns(2) = New DataColumn("requestidActivity", GetType(String))
        columns(3) = New DataColumn("orderidActivity", GetType(String))
        columns(4) = New DataColumn("execidActivity", GetType(String))
        columns(5) = New DataColumn("typeActivity", GetType(String))
        columns(6) = New DataColumn("currencyActivity", GetType(String))
        columns(7) = New DataColumn("sideActivity", GetType(String))
        columns(8) = New DataColumn("amountActivity", GetType(String))
        columns(9) = New DataColumn("rateActivity", GetType(String))
        columns(10) = New DataColumn("statusActivity", GetType(String))
        columns(11) = New DataColumn("expirationActivity", GetType(String))
        columns(12) = New DataColumn("actionActivity", GetType(String))
        logTableActivity.Clear()
        For i As Integer = 0 To 12
            logTableActivity.Columns.Add(columns(i))
        Next
        logTableActivityView = New DataView(logTableActivity)
        dtgActivity.DataSource = logTableActivityView
    End Sub

    ''' <summary>
    ''' Called by the logger for each new audit entry. The entry's length is added to the offset so
    ''' that a later Get More does not read that entry a second time.
    ''' </summary>
    Public Sub AddedAuditLogData(ByVal logMsg As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf AddedAuditLogData), New Object() {logMsg})
            Return
        End If
        _numCharsShownDataAudit += logMsg.Length
        ParseAuditLogData(logMsg)
        EnableButton()
    End Sub

    Public Sub AddedApplicationLogData(ByVal logMsg As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf AddedApplicationLogData), New Object() {logMsg})
            Return
        End If
        _numCharsShownDataApplication += logMsg.Length
        ParseApplicationLogData(logMsg)
        EnableButton()
    End Sub

    ''' <summary>
    ''' SetTitle runs only for the first activity entry, detected by the character count still being
    ''' zero. Later entries leave the title alone.
    ''' </summary>
    Public Sub AddedActivityLogData(ByVal logMsg As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf AddedActivityLogData), New Object() {logMsg})
            Return
        End If
        Dim firstData As Boolean = False
        If _numCharsShownDataActivity = 0 Then
            firstData = True
        End If
        _numCharsShownDataActivity += logMsg.Length
        ParseActivityLogData(logMsg)
        EnableButton()
        If firstData Then
            SetTitle()
        End If
    End Sub

    ''' <summary>
    ''' Enables Get More only if the logger reports data beyond what has been shown for the selected
    ''' tab. The check uses that tab's own character count and stream reader.
    ''' </summary>
    Private Sub EnableButton()
        Dim numCharsShown As Integer
        Dim reader As System.IO.StreamReader
        If TabControlLog.SelectedTab Is TabPageActivityLog Then
            numCharsShown = _numCharsShownDataActivity
            reader = logger.ActivityStreamReader
        ElseIf TabControlLog.SelectedTab Is TabPageApplicationLog Then
            numCharsShown = _numCharsShownDataApplication
            reader = logger.ApplicationStreamReader
        Else
            numCharsShown = _numCharsShownDataAudit
            reader = logger.AuditStreamReader
        End If
        If logger.IsMoreData(numCharsShown, reader) Then
            btnGetMoreData.Enabled = True
        Else
            btnGetMoreData.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each log keeps its own title and its own "more data" state, so both are recomputed whenever
    ''' the user switches tabs.
    ''' </summary>
    Private Sub tabSwitched(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlLog.SelectedTabChanged
        SetTitle()
        EnableButton()
    End Sub

    ''' <summary>
    ''' On the application tab the title is "datafrom: " followed by the first row of the
    ''' date-sorted view, which is the oldest entry loaded; with no rows it uses the current time
    ''' instead. On the activity tab the title changes only when rows exist. Nothing changes while
    ''' logTableView is still Nothing, before CreateApplicationLogTable has run.
    ''' </summary>
    Private Sub SetTitle()
        Dim title As String = My.Resources.Resources.datafrom
        If logTableView IsNot Nothing Then
            If TabControlLog.SelectedTab Is TabPageApplicationLog Then
                If logTableView.Count > 0 Then
                    title = title & ": " & logTableView(0)(0).ToString()
                Else
                    title = title & ": " & CStr(Now)
                End If
                Me.Text = title
            ElseIf TabControlLog.SelectedTab Is TabPageActivityLog Then
                If logTableActivityView.Count > 0 Then
                    Me.Text = My.Resources.Resources.activitylog
                End If
            Else
                Me.Text = My.Resources.Resources.auditlog
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks the logger for at most 10000 characters, passing the count already shown as the offset
    ''' and SeekOrigin.End as the origin. For example, after a first read of 10000 characters the
    ''' next call passes 10000 as the offset. Nothing happens when the logger returns Nothing.
    ''' </summary>
    Private Sub GetActivityData()
        Dim maxChars As Integer
        Dim data As String
        Dim parser As New Action(Of String)(AddressOf ParseActivityLogData)
        maxChars = 10000
        data = logger.GetActivityData(_numCharsShownDataActivity, maxChars, System.IO.SeekOrigin.End)
        If data IsNot Nothing Then
            _numCharsShownDataActivity += data.Length
            ' A chunk can begin or end partway through a line. A fragment with too few fields is
            ' skipped, and one whose date fails to parse is reported to the logger.
            Dim lines() As String = Split(data, logger.LineDelimmiter)
            Array.ForEach(lines, parser)
            EnableButton()
            ' Ascending date sort, so older rows loaded by Get More appear above the rows already
            ' shown instead of after them.
            logTableActivityView.Sort = "datetimeActivity"
        End If
    End Sub

    Private Sub GetAuditData()
        Dim maxChars As Integer
        Dim data As String
        Dim parser As New Action(Of String)(AddressOf ParseAuditLogData)
        maxChars = 10000
        data = logger.GetAuditData(_numCharsShownDataAudit, maxChars, System.IO.SeekOrigin.End)
        If data IsNot Nothing Then
            _numCharsShownDataAudit += data.Length
            Dim lines() As String = Split(data, logger.LineDelimmiter)
            Array.ForEach(lines, parser)
            auditLogTableView.Sort = "datetimeaudit"
            EnableButton()
            ' After the sort, row 0 of the view holds the earliest date loaded, and the title
            ' shows it.
            If auditLogTableView.Count > 0 Then
                Me.Text = My.Resources.Resources.datafrom & ": " & auditLogTableView(0)(0).ToString()
            End If
        End If
    End Sub

    Private Sub GetApplicationData()
        Dim maxChars As Integer
        Dim data As String
        Dim parser As New Action(Of String)(AddressOf ParseApplicationLogData)
        maxChars = 10000
        data = logger.GetApplicationData(_numCharsShownDataApplication, maxChars, System.IO.SeekOrigin.End)
        If data IsNot Nothing Then
            _numCharsShownDataApplication += data.Length
            Dim lines() As String = Split(data, logger.LineDelimmiter)
            Array.ForEach(lines, parser)
            logTableView.Sort = "datetimeapplication"
            EnableButton()
            If logTableView.Count > 0 Then
                Me.Text = My.Resources.Resources.datafrom & ": " & logTableView(0)(0).ToString()
            End If
        End If
    End Sub

    Public Sub ParseActivityLogData(ByVal line As String)
        Dim fields() As String
        Dim row As DataRow
        Dim parseDelegate As parseActivityLogDataDel
        Dim dateText As String
        Dim i As Integer
        ' Invoke waits until the UI thread has run the call, so the row has been added by the time
        ' the logger's event returns.
        If Me.InvokeRequired Then
            parseDelegate = New parseActivityLogDataDel(AddressOf ParseActivityLogData)
            Me.Invoke(parseDelegate, New Object() {line})
            Return
        End If
        fields = Split(line, logger.FieldDelimmiter)
        row = logTableActivity.NewRow()
        ' The new row only serves as a buffer for its ItemArray; when the line is too short it is
        ' dropped without being added. Fields after the thirteenth are ignored.
        If fields.Length < ACTIVITY_LOG_COLUMNS Then
            Return
        End If
        Try
            dateText = fields(0)
            ' The date field may be wrapped in '#' characters and may carry leftover
            ' line-delimiter characters. Both are trimmed off before parsing.
            dateText = dateText.Trim("#".ToCharArray())
            dateText = dateText.Trim(logger.LineDelimmiter.ToCharArray())
            row(0) = DateTime.Parse(dateText, _dtinfo)
            For i = 1 To 12
                row(i) = fields(i)
            Next
            ' The table has no primary key, so LoadDataRow always appends a new row. Passing True
            ' accepts the row straight away.
            logTableActivity.BeginLoadData()
            logTableActivity.LoadDataRow(row.ItemArray, True)
            logTableActivity.EndLoadData()
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Error, "frmLogViewer/parseActivityLogData: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Public Sub ParseAuditLogData(ByVal line As String)
        ParseLogData(line, logTableAudit)
    End Sub

    Public Sub ParseApplicationLogData(ByVal line As String)
        ParseLogData(line, logTableApplication)
    End Sub

    ''' <summary>
    ''' Shared by the application and audit logs, which both use three fields: date, type and
    ''' message. Like ParseActivityLogData, it moves to the UI thread first when needed.
    ''' </summary>
    Public Sub ParseLogData(ByVal line As String, ByVal table As DataTable)
        Dim fields() As String
        Dim values() As Object
        Dim parseDelegate As parseLogDataDel
        Dim logDate As DateTime
        If Me.InvokeRequired Then
            parseDelegate = New parseLogDataDel(AddressOf ParseLogData)
            Me.Invoke(parseDelegate, New Object() {line, table})
            Return
        End If
        fields = Split(line, logger.FieldDelimmiter)
        values = New Object(2) {}
        ' Lines with fewer than three fields are dropped. Anything after the third field is
        ' discarded, so a message containing the field delimiter is cut off at it.
        If fields.Length < 3 Then
            Return
        End If
        Try
            ' The first field must parse as a date. If it does not, the whole line goes to the
            ' Catch block and is not added.
            logDate = DateTime.Parse(fields(0), _dtinfo)
            values(0) = logDate.ToString().Trim("#".ToCharArray())
            values(1) = fields(1)
            values(2) = fields(2)
            table.BeginLoadData()
            table.LoadDataRow(values, True)
            table.EndLoadData()
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Error, "frmLogViewer/parseApplicationLogData: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the next older chunk for whichever tab is selected.
    ''' </summary>
    Private Sub GetMoreData(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGetMoreData.Click
        If TabControlLog.SelectedTab Is TabPageApplicationLog Then
            GetApplicationData()
        ElseIf TabControlLog.SelectedTab Is TabPageActivityLog Then
            GetActivityData()
        Else
            GetAuditData()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Joins the formatted text of every cell in the selected rows, with a space after each cell
    ''' and a blank line after each row. It returns Nothing when no row is selected, and NCopy_Click
    ''' checks for that before calling Clipboard.SetText.
    ''' </summary>
    Private Function CopyLogData(ByRef datagrid As NDataGridView) As String
        Dim data As String = Nothing
        For Each row As DataGridViewRow In datagrid.SelectedRows
            For Each cell As DataGridViewCell In row.Cells
                data &= cell.EditedFormattedValue.ToString()
                data &= " "
            Next
            data &= vbCrLf & vbCrLf
        Next
        Return data
    End Function

    ''' <summary>
    ''' Copies the whole log file behind the selected tab, not just the rows loaded in its grid.
    ''' </summary>
    Private Sub NSaveAs_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles NSaveAsCommand.Click
        Dim logFile, prefix As String
        If TabControlLog.SelectedTab Is TabPageApplicationLog Then
            logFile = logger.applicationLogFile
            prefix = "application_"
        ElseIf TabControlLog.SelectedTab Is TabPageActivityLog Then
            prefix = "activity_"
            logFile = logger.activityLogFile
        Else
            prefix = "audit_"
            logFile = logger.auditLogFile
        End If
        SaveFileDialog1.Filter = "Log Files (*.log)|*.log"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        ' Builds the default file name from a prefix and the current time, then replaces
        ' characters that are not allowed in file names: spaces become "_", colons become "." and
        ' slashes become "_". For example, a time of "3:04:05 PM" turns into "3.04.05_PM".
        SaveFileDialog1.FileName = prefix & Now.ToString() & ".log"
        SaveFileDialog1.FileName = SaveFileDialog1.FileName.Replace(" ", "_")
        SaveFileDialog1.FileName = SaveFileDialog1.FileName.Replace(":", ".")
        SaveFileDialog1.FileName = SaveFileDialog1.FileName.Replace("/", "_")
        SaveFileDialog1.Filter.EndsWith("*.log")
        SaveFileDialog1.RestoreDirectory = True
        Dim fileName As String
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            fileName = SaveFileDialog1.FileName
            ' Refuses a target that is the live application or activity log file itself.
            If fileName.Equals(logger.applicationLogFile) OrElse fileName.Equals(logger.activityLogFile) Then
                MsgBox(My.Resources.Resources.invalidlogfiletitle, MsgBoxStyle.OkOnly)
                Return
            End If
            Try
                ' File.Copy is called with overwrite, since the dialog has already asked the user
                ' to confirm replacing an existing file. Any copy failure is caught and logged.
                System.IO.File.Copy(logFile, fileName, True)
            Catch ex As Exception
                logger.AddLine(logger.MessageType.Error, "frmLogViewer/SaveAsCommand: " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Asks the logger to clear the audit log, then empties the grid's table so the grid matches.
    ''' </summary>
    Private Sub NClearAuditLog_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles NClearAuditLog.Click
        logger.ClearLog(logger.LogFileType.Audit)
        logTableAudit.Clear()
    End Sub

    Private Sub NClearApplicationLog_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles NClearApplicationLog.Click
        logger.ClearLog(logger.LogFileType.Application)
        logTableApplication.Clear()
    End Sub

    Private Sub NClearActivityLog_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles NClearActivityLog.Click
        logTableActivity.Clear()
        logger.ClearLog(logger.LogFileType.Activity)
    End Sub

    ''' <summary>
    ''' Copies the selected rows of the visible grid. The clipboard is left untouched when nothing
    ''' is selected.
    ''' </summary>
    Private Sub NCopy_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles NCopyCommand.Click
        Dim data As String = String.Empty
        If TabControlLog.SelectedTab Is TabPageApplicationLog Then
            data = CopyLogData(dtgvLog)
            If Not String.IsNullOrEmpty(data) Then
                Clipboard.SetText(data)
            End If
        ElseIf TabControlLog.SelectedTab Is TabPageActivityLog Then
            data = CopyLogData(dtgActivity)
            If Not String.IsNullOrEmpty(data) Then
                Clipboard.SetText(data)
            End If
        Else
            data = CopyLogData(dtgMoneyManagerAudit)
            If Not String.IsNullOrEmpty(data) Then
                Clipboard.SetText(data)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The grids use full-row selection, so SelectAll selects every row, and a following Copy takes
    ''' all loaded entries.
    ''' </summary>
    Private Sub NSelectAll_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles NSelectAllCommand.Click
        If TabControlLog.SelectedTab Is TabPageApplicationLog Then
            dtgvLog.SelectAll()
        ElseIf TabControlLog.SelectedTab Is TabPageActivityLog Then
            dtgActivity.SelectAll()
        Else
            dtgMoneyManagerAudit.SelectAll()
        End If
    End Sub

End Class
