Imports TradeBaseClasses

''' <summary>
''' Five rows, each made of a checkbox, a numeric up-down and a combo box, describe the custom
''' intervals. The constructor fills the combo boxes and wires their handler, Load copies saved
''' intervals into the rows, and after OK the caller reads CustomizedIntervals to get the ticked
''' rows.
''' </summary>
Public Class FrmAddTimeInterval
    ''' <summary>
    ''' Holds CheckBox1 to CheckBox5 in row order, so Load can tick the row with a given index.
    ''' </summary>
    Private _checkboxes As New ArrayList
    ''' <summary>
    ''' Maps each row's combo box to its numeric up-down, which lets Load reach a row's two controls
    ''' by position through Keys(i) and Values(i).
    ''' </summary>
    Private _ctrls As New Dictionary(Of ComboBox, Nevron.UI.WinForm.Controls.NNumericUpDown)
    ''' <summary>
    ''' This one list is reused by every read of CustomizedIntervals, so a reference returned
    ''' earlier changes when the property is read again.
    ''' </summary>
    Private _customizedIntervals As New ArrayList

    Public ReadOnly Property CustomizedIntervals() As ArrayList
        Get
            ' Each read rebuilds the list from the controls as they are now, so a read before OK
            ' reflects unfinished edits.
            _customizedIntervals.Clear()
            Dim interval As DataSink
            Dim increment As Utilities.TimeIncrement
            ' Only ticked rows become DataSink entries, and they keep row order. For example, if
            ' rows 2 and 4 are ticked with 15 minutes and 4 hours, the list holds (15, minute) and
            ' then (4, hour).
            If CheckBox1.Checked Then
                increment = GetIncrement(cbxInterval1)
                interval = New DataSink(CInt(nudIncrement1.Value), increment)
                _customizedIntervals.Add(interval)
            End If

            If CheckBox2.Checked Then
                increment = GetIncrement(cbxInterval2)
                interval = New DataSink(CInt(nudIncrement2.Value), increment)
                _customizedIntervals.Add(interval)
            End If

            If CheckBox3.Checked Then
                increment = GetIncrement(cbxInterval3)
                interval = New DataSink(CInt(nudIncrement3.Value), increment)
                _customizedIntervals.Add(interval)
            End If

            If CheckBox4.Checked Then
                increment = GetIncrement(cbxInterval4)
                interval = New DataSink(CInt(nudIncrement4.Value), increment)
                _customizedIntervals.Add(interval)
            End If

            If CheckBox5.Checked Then
                increment = GetIncrement(cbxInterval5)
                interval = New DataSink(CInt(nudIncrement5.Value), increment)
                _customizedIntervals.Add(interval)
            End If

            Return _customizedIntervals
        End Get
    End Property
    ''' <summary>
    ''' Turns the combo text back into a TimeIncrement by comparing it with the same resource
    ''' strings the constructor used to fill the items, so the two must stay identical.
    ''' </summary>
    Private Function GetIncrement(ByVal cbx As ComboBox) As Utilities.TimeIncrement
        If CType(cbx.SelectedItem, String) = My.Resources.Resources.minutes Then
            Return Utilities.TimeIncrement.MinuteIncrement
        ElseIf CType(cbx.SelectedItem, String) = My.Resources.Resources.hours Then
            Return Utilities.TimeIncrement.HourIncrement
        ElseIf CType(cbx.SelectedItem, String) = My.Resources.Resources.days Then
            Return Utilities.TimeIncrement.DayIncrement
        End If
    End Function

    ''' <summary>
    ''' The designer also sets DialogResult.Cancel on this button, so this handler repeats that and
    ''' closes the form explicitly.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown modally closes it, so no Close call is needed here.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' One handler serves all five combo boxes. It finds the row's up-down by reference and caps
    ''' the count for the chosen unit.
    ''' </summary>
    Private Sub SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim selected As ComboBox = CType(sender, ComboBox)
        Dim nud As Nevron.UI.WinForm.Controls.NNumericUpDown

        If selected Is cbxInterval1 Then
            nud = nudIncrement1
        ElseIf selected Is cbxInterval2 Then
            nud = nudIncrement2
        ElseIf selected Is cbxInterval3 Then
            nud = nudIncrement3
        ElseIf selected Is cbxInterval4 Then
            nud = nudIncrement4
        ElseIf selected Is cbxInterval5 Then
            nud = nudIncrement5
        End If

        ' The caps are 59 for minutes, 23 for hours and 6 for days, and the designer sets a
        ' minimum of 1 on every up-down.
        If CStr(selected.SelectedItem) = My.Resources.Resources.minutes Then
            nud.Maximum = 59
        ElseIf CStr(selected.SelectedItem) = My.Resources.Resources.hours Then
            nud.Maximum = 23
        ElseIf CStr(selected.SelectedItem) = My.Resources.Resources.days Then
            nud.Maximum = 6
        End If
    End Sub

    ''' <summary>
    ''' Each combo box gets the same three items in the same order, which both GetIncrement and
    ''' Load's FindString lookups rely on.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Me.cbxInterval1.Items.Add(My.Resources.Resources.minutes)
        Me.cbxInterval1.Items.Add(My.Resources.Resources.hours)
        Me.cbxInterval1.Items.Add(My.Resources.Resources.days)

        Me.cbxInterval2.Items.Add(My.Resources.Resources.minutes)
        Me.cbxInterval2.Items.Add(My.Resources.Resources.hours)
        Me.cbxInterval2.Items.Add(My.Resources.Resources.days)

        Me.cbxInterval3.Items.Add(My.Resources.Resources.minutes)
        Me.cbxInterval3.Items.Add(My.Resources.Resources.hours)
        Me.cbxInterval3.Items.Add(My.Resources.Resources.days)

        Me.cbxInterval4.Items.Add(My.Resources.Resources.minutes)
        Me.cbxInterval4.Items.Add(My.Resources.Resources.hours)
        Me.cbxInterval4.Items.Add(My.Resources.Resources.days)

        Me.cbxInterval5.Items.Add(My.Resources.Resources.minutes)
        Me.cbxInterval5.Items.Add(My.Resources.Resources.hours)
        Me.cbxInterval5.Items.Add(My.Resources.Resources.days)

        ' The handlers are attached before SelectedIndex is set, so the initial minutes selection
        ' runs SelectedIndexChanged and sets every row's Maximum to 59.
        AddHandler cbxInterval1.SelectedIndexChanged, AddressOf SelectedIndexChanged
        AddHandler cbxInterval2.SelectedIndexChanged, AddressOf SelectedIndexChanged
        AddHandler cbxInterval3.SelectedIndexChanged, AddressOf SelectedIndexChanged
        AddHandler cbxInterval4.SelectedIndexChanged, AddressOf SelectedIndexChanged
        AddHandler cbxInterval5.SelectedIndexChanged, AddressOf SelectedIndexChanged

        Me.cbxInterval1.SelectedIndex = Me.cbxInterval1.FindString(My.Resources.Resources.minutes)
        Me.cbxInterval2.SelectedIndex = Me.cbxInterval2.FindString(My.Resources.Resources.minutes)
        Me.cbxInterval3.SelectedIndex = Me.cbxInterval3.FindString(My.Resources.Resources.minutes)
        Me.cbxInterval4.SelectedIndex = Me.cbxInterval4.FindString(My.Resources.Resources.minutes)
        Me.cbxInterval5.SelectedIndex = Me.cbxInterval5.FindString(My.Resources.Resources.minutes)

        ' Rows are added in order 1 to 5, which is what Load's positional indexing into Keys and
        ' Values assumes.
        _ctrls.Add(cbxInterval1, nudIncrement1)
        _ctrls.Add(cbxInterval2, nudIncrement2)
        _ctrls.Add(cbxInterval3, nudIncrement3)
        _ctrls.Add(cbxInterval4, nudIncrement4)
        _ctrls.Add(cbxInterval5, nudIncrement5)

        _checkboxes.Add(CheckBox1)
        _checkboxes.Add(CheckBox2)
        _checkboxes.Add(CheckBox3)
        _checkboxes.Add(CheckBox4)
        _checkboxes.Add(CheckBox5)

        Me.Text = My.Resources.Resources.customizetimeintervals

    End Sub

    ''' <summary>
    ''' Saved non-default intervals fill the rows from the top. Default intervals are skipped
    ''' without using up a row, because i only advances when a row is filled.
    ''' </summary>
    Private Sub FrmAddTimeInterval_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim intervals As IList(Of DbData.DB_ChartIntervals) = DbData.dbAccess.GetInstance.GetChartIntervals()
        Dim i As Integer
        For Each item As DbData.DB_ChartIntervals In intervals
            If item.isdefault = False Then
                ' The count is set before the unit is selected, so it is checked against the
                ' Maximum that the row's current unit allows.
                CType(_ctrls.Values(i), Nevron.UI.WinForm.Controls.NNumericUpDown).Value = CType(item.interval, Decimal)
                If item.timetype = DbData.TimeInterval.Minute Then
                    _ctrls.Keys(i).SelectedIndex = _ctrls.Keys(i).FindString(My.Resources.Resources.minutes)
                ElseIf item.timetype = DbData.TimeInterval.Hour Then
                    _ctrls.Keys(i).SelectedIndex = _ctrls.Keys(i).FindString(My.Resources.Resources.hours)
                ElseIf item.timetype = DbData.TimeInterval.Day Then
                    _ctrls.Keys(i).SelectedIndex = _ctrls.Keys(i).FindString(My.Resources.Resources.days)
                End If
                ' Ticking the row means CustomizedIntervals returns the saved interval unless the
                ' user unticks it.
                CType(_checkboxes(i), CheckBox).Checked = True
                i = i + 1
            End If
        Next
    End Sub

End Class
