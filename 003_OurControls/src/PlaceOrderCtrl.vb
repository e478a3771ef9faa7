Imports Views
Imports Utilities
Imports TradeBaseClasses
Public Class PlaceOrderCtrl
    Implements IFormFooterView
    Private _warnings As ArrayList
    ''' <summary>
    ''' Number of error-type warnings currently shown; while it is above zero, Enable keeps the
    ''' place button disabled.
    ''' </summary>
    Private _totalErrors As Integer
    ''' <summary>
    ''' Maps each alertable control to the footer line it occupies: 1 for lblError, 2 for
    ''' lblWarning2, 3 for lblWarning3.
    ''' </summary>
    Private _controlsToWarningMappings As IDictionary(Of IAlertable, Integer) = New Dictionary(Of IAlertable, Integer)()

    ''' <summary>
    ''' Kept as a reference so RemoveWarning can tell an error from a warning by comparing a
    ''' control's alert image against it.
    ''' </summary>
    Private _errorImage As System.Drawing.Image
    Private _warningImage As System.Drawing.Image

    ''' <summary>
    ''' Setting this to False calls Enable(True), which still leaves the button disabled while
    ''' errors remain.
    ''' </summary>
    Public Property ForceDisable() As Boolean Implements IFormFooterView.ForceDisable
        Set(ByVal value As Boolean)
            _forceDisable = value
            Enable(Not value)
        End Set
        Get
            Return _forceDisable
        End Get
    End Property

    Public Property AllocationGroupsVisible As Boolean Implements IFormFooterView.AllocationGroupsVisible
        Set(value As Boolean)
            tblAllocationGroups.Visible = value
        End Set
        Get
            Return tblAllocationGroups.Visible
        End Get
    End Property
    Public Property PopupHostedControl() As Control
        Get
            Return NPopup1.HostedControl
        End Get
        Set(ByVal value As Control)
            NPopup1.HostedControl = value
        End Set
    End Property

    Public ReadOnly Property PlaceOrderButton As Nevron.UI.WinForm.Controls.NButton
        Get
            Return btnPlaceOrder
        End Get
    End Property
    Public ReadOnly Property CancelOrderButton As Nevron.UI.WinForm.Controls.NButton
        Get
            Return btnCancelOrder
        End Get
    End Property

    ''' <summary>
    ''' Only a value already in the combo's item list is selected; any other value leaves the
    ''' selection unchanged.
    ''' </summary>
    Public Property AllocationGroup As String Implements IFormFooterView.AllocationGroup
        Get
            Return Me.ncmbAllocationGroup.Text
        End Get
        Set(value As String)
            If ncmbAllocationGroup.Items.Contains(value) Then
                ncmbAllocationGroup.SelectedItem = value
            End If
        End Set
    End Property

    Private Sub btnPlaceOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlaceOrder.Click
        RaiseEvent PlaceOrderClickedEvent()
    End Sub
    ''' <summary>
    ''' The button is enabled only when the caller passes True, no errors are counted and
    ''' ForceDisable is off. Every path that changes _totalErrors goes back through here.
    ''' </summary>
    Public Sub Enable(ByVal e As Boolean) Implements IFormFooterView.Enable

        Me.btnPlaceOrder.Enabled = e And _totalErrors = 0 And _forceDisable = False

    End Sub

    Public Sub AddAllocationGroups() Implements IFormFooterView.AddAllocationGroups
        Utils.AddAllocationGroups(ncmbAllocationGroup)
        Utils.AddComboBoxOptionsForOrderForm(ncmbAllocationGroup)
    End Sub
    Private _forceDisable As Boolean
    ''' <summary>
    ''' Line ids 1 to 3 map to the three labels; any other id gives Nothing.
    ''' </summary>
    Private Function GetLabelForId(ByVal id As Integer) As Nevron.UI.WinForm.Controls.NRichTextLabel
        ' The Nothing at index 0 lets an id index the array directly. As a Static local, the array
        ' is built on the first call.
        Static warningLabels As Nevron.UI.WinForm.Controls.NRichTextLabel() = New Nevron.UI.WinForm.Controls.NRichTextLabel() {Nothing, lblError, lblWarning2, lblWarning3}
        If id >= 1 And id <= 3 Then
            Return warningLabels(id)
        Else

            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' A control keeps the line it already holds. Otherwise the first line that is not in the
    ''' layout is chosen, in the order 1 then 2, and 3 is the fallback. Example: lblError shown and
    ''' lblWarning2 absent gives 2.
    ''' </summary>
    Private Function GetLabelId(ByVal ctrl As IAlertable) As Integer

        If _controlsToWarningMappings.ContainsKey(ctrl) Then
            Return _controlsToWarningMappings(ctrl)
        ElseIf (Not TableLayoutPanel1.Controls.Contains(lblError)) Then
            Return 1
        ElseIf Not TableLayoutPanel1.Controls.Contains(lblWarning2) Then
            Return 2
        Else
            Return 3
        End If
    End Function


    ''' <summary>
    ''' Clears every footer line. If a control is passed, the line it holds, or the line it would
    ''' get, stays in the layout and stays mapped to it.
    ''' </summary>
    Public Sub RemoveWarnings(Optional ByVal alertable As IAlertable = Nothing)
        Dim reservelabel As Nevron.UI.WinForm.Controls.NRichTextLabel = Nothing
        Dim cnt As Integer = 0
        If alertable IsNot Nothing Then
            reservelabel = GetLabelForId(GetLabelId(alertable))
        End If

        If Not reservelabel Is lblError Then
            TableLayoutPanel1.Controls.Remove(lblError)
        End If
        If Not reservelabel Is lblWarning2 Then
            TableLayoutPanel1.Controls.Remove(lblWarning2)
        End If
        If Not reservelabel Is lblWarning3 Then
            TableLayoutPanel1.Controls.Remove(lblWarning3)
        End If
        ' The count restarts at zero before the controls below are validated again.
        _totalErrors = 0
        Enable(True)
        ' Each mapped control's own alert label is hidden before ValidateControl runs on it.
        For Each entry In _controlsToWarningMappings.Keys
            CType(entry.AlertLabel, Nevron.UI.WinForm.Controls.NRichTextLabel).Visible = False
            entry.ValidateControl()
        Next
        ' The passed control's line id is read before the map is cleared, so it can be mapped
        ' again afterwards.
        Dim labelid As Integer = -1
        If alertable IsNot Nothing AndAlso _controlsToWarningMappings.ContainsKey(alertable) Then
            labelid = _controlsToWarningMappings(alertable)
        End If
        _controlsToWarningMappings.Clear()
        If labelid > 0 Then
            If CType(alertable.AlertLabel, Nevron.UI.WinForm.Controls.NRichTextLabel).Item.Image Is _errorImage Then
                _totalErrors = 1
            End If
            _controlsToWarningMappings(alertable) = labelid
        End If
        Enable(True)

    End Sub
    ''' <summary>
    ''' A new message on the same line first removes the old warning, including its error count, so
    ''' it can be added again.
    ''' </summary>
    Private Function ErrorTypeChanged(ByVal alertable As IAlertable, ByVal lbl As Nevron.UI.WinForm.Controls.NRichTextLabel, ByVal errortxt As String) As Boolean
        If Not lbl.Item.Text.Equals(errortxt) Then
            RemoveWarning(alertable)
            Return True
        Else

            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns True only when a line was added or its text changed. The same text on a line already
    ''' shown changes nothing, so an error is not counted twice.
    ''' </summary>
    Public Function AddWarning(ByVal ec As Utils.ErrorCode, ByVal txt As String, ByVal alertable As IAlertable) As Boolean Implements IFormFooterView.AddWarning
        Dim lblId As Integer = GetLabelId(alertable)
        Dim addedOrModifiedWarning As Boolean = False
        Dim warnlabel As Nevron.UI.WinForm.Controls.NRichTextLabel = GetLabelForId(lblId)
        Dim warningPresent = TableLayoutPanel1.Controls.Contains(warnlabel)
        If (Not warningPresent OrElse ErrorTypeChanged(alertable, warnlabel, txt)) Then
            ' Only errors disable the button and raise the count. Warnings only change the text
            ' and icon.
            Select Case Utils.GetErrorType(ec)
                Case WarningType.Err
                    Me.btnPlaceOrder.Enabled = False
                    _totalErrors = _totalErrors + 1
                    warnlabel.Item.Text = txt
                    warnlabel.Item.Image = _errorImage
                Case WarningType.Warning
                    warnlabel.Item.Text = txt
                    warnlabel.Item.Image = _warningImage
            End Select
            ' The label is added back only if an earlier removal took it out of the layout.
            If Not TableLayoutPanel1.Controls.Contains(warnlabel) Then
                TableLayoutPanel1.Controls.Add(warnlabel)
            End If
            warnlabel.Visible = True
            AdjustHeight(warnlabel)
            ' The control's own alert label gets the same icon. RemoveWarning later relies on that
            ' icon to decide whether to decrement the error count.
            Dim lbl2 As Nevron.UI.WinForm.Controls.NRichTextLabel = alertable.AlertLabel
            lbl2.Item.Image = warnlabel.Item.Image
            lbl2.Visible = True
            _controlsToWarningMappings(alertable) = lblId
            addedOrModifiedWarning = True
        End If

        ' The button state is recomputed from the current count, whether or not anything changed.
        Me.Enable(True)
        Return addedOrModifiedWarning
    End Function
    ''' <summary>
    ''' Sizes the label to its wrapped text in whole 20-pixel rows, which matches the labels'
    ''' 20-pixel minimum height.
    ''' </summary>
    Private Shared Sub AdjustHeight(ByVal lbl As Nevron.UI.WinForm.Controls.NRichTextLabel)
        Using fnt As System.Drawing.Font = lbl.Item.Style.FontInfo.ToFont()
        Dim height, width As Integer
        ' The text is measured at the label width minus horizontal padding and margin, which is
        ' the width it actually has to wrap in.
        Utils.MeasureText(lbl.Item.Text, fnt, width, height, lbl.Width - (lbl.Padding.Left + lbl.Padding.Right) - (lbl.Margin.Left + lbl.Margin.Right))
        ' Example: a measured height of 27 gives Ceiling(1.35) = 2 rows, so the height is 40.
        Dim div = Math.Ceiling(height / 20.0)
        lbl.Height = 20 * div
        End Using
    End Sub
    ''' <summary>
    ''' Returns False and changes nothing if the control holds no line.
    ''' </summary>
    Public Function RemoveWarning(ByVal ctrl As IAlertable) As Boolean Implements IFormFooterView.RemoveWarning
        If _controlsToWarningMappings.ContainsKey(ctrl) Then
            Dim labelId As Integer = _controlsToWarningMappings(ctrl)
            _controlsToWarningMappings.Remove(ctrl)
            If labelId = 3 Then
                TableLayoutPanel1.Controls.Remove(lblWarning3)
            ElseIf labelId = 2 Then
                TableLayoutPanel1.Controls.Remove(lblWarning2)
            ElseIf labelId = 1 Then
                TableLayoutPanel1.Controls.Remove(lblError)
            End If
            Dim lbl2 As Nevron.UI.WinForm.Controls.NRichTextLabel = ctrl.AlertLabel

            lbl2.Visible = False
            ' Counted as an error only if AddWarning gave it the error image. The count never goes
            ' below zero.
            If lbl2.Item.Image Is _errorImage Then
                If _totalErrors > 0 Then
                    _totalErrors = _totalErrors - 1
                End If
                Enable(True)
            End If
            Return True
        Else

            Return False
        End If

    End Function

    Public Event CancelClickedEvent As Views.CancelClickedEventHandler Implements Views.IFormFooterView.CancelClickedEvent

    Private Sub btnCancelOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelOrder.Click
        RaiseEvent CancelClickedEvent()
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        btnPlaceOrder.Text = My.Resources.placeorder
        Me.btnCancelOrder.Text = My.Resources.cancel
        ' The same image object is stored in the field and used on lblError, which keeps the
        ' reference comparisons in RemoveWarning valid.
        Me._errorImage = My.Resources._Error
        lblError.Item.Image = My.Resources._Error
        Me._warningImage = My.Resources.Warning
        lblWarning2.Item.Image = My.Resources.Warning
        lblWarning3.Item.Image = My.Resources.Warning
        AddHandler ncmbAllocationGroup.SelectedIndexChanged, AddressOf AllocationGroupChanged
    End Sub


    Private Sub PlaceOrderCtrl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetLabelWidths()
        ' With no argument, all three lines leave the layout, so the placeholder texts from the
        ' designer never appear.
        RemoveWarnings()
        AddHandler Me.SizeChanged, AddressOf HandleSizeChange
        TableLayoutPanelButtons.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

    End Sub
    ''' <summary>
    ''' Runs once: after the first resize it unhooks itself, so later size changes do not re-sync
    ''' the label widths.
    ''' </summary>
    Private Sub HandleSizeChange(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SetLabelWidths()
        RemoveHandler Me.SizeChanged, AddressOf HandleSizeChange
    End Sub
    Private Sub SetLabelWidths()
        Me.lblError.Width = Me.Width - 10
        Me.lblWarning2.Width = Me.Width - 10
        Me.lblWarning3.Width = Me.Width - 10
    End Sub


    Public Event PlaceOrderClickedEvent As Views.PlaceOrderClickedEventHandler Implements IFormFooterView.PlaceOrderClickedEvent

    ''' <summary>
    ''' Explicit Object-typed implementation for the interface, backed by the same popup as
    ''' PopupHostedControl.
    ''' </summary>
    Public Property PopupHostedControl1 As Object Implements IFormFooterView.PopupHostedControl
        Get
            Return Me.NPopup1.HostedControl
        End Get
        Set(value As Object)
            Me.NPopup1.HostedControl = value
        End Set
    End Property

    ''' <summary>
    ''' Listeners get the current selection before the popup is shown at a fixed size.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        RaiseEvent AllocationGroupChangedEvent(Me.ncmbAllocationGroup.SelectedItem)
        Me.NPopup1.Size = New Nevron.GraphicsCore.NSize(865, 395)
        ' Removing the handler before adding it keeps exactly one Closing handler attached across
        ' repeated clicks.
        RemoveHandler Me.NPopup1.Closing, AddressOf PopupClosing
        AddHandler Me.NPopup1.Closing, AddressOf PopupClosing

        Me.NPopup1.Display()

    End Sub
    ''' <summary>
    ''' Closing is cancelled while the pointer is inside the popup, so clicks on the hosted control
    ''' do not dismiss it.
    ''' </summary>
    Private Sub PopupClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If WasMouseClickInAllocationControlPopupWindow() Then
            e.Cancel = True
        End If

    End Sub
    Private Function WasMouseClickInAllocationControlPopupWindow() As Boolean
        ' The popup bounds are checked against MousePosition, which is in screen coordinates.
        Dim rectangle = New System.Drawing.Rectangle(NPopup1.Location, NPopup1.Size.ToSize())
        If rectangle.Contains(MousePosition) Then
            Return True
        Else
            Return False
        End If


    End Function
    ''' <summary>
    ''' Raised on every selection change, with the selected item, which is Nothing when no item is
    ''' selected.
    ''' </summary>
    Private Sub AllocationGroupChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent AllocationGroupChangedEvent(Me.ncmbAllocationGroup.SelectedItem)
    End Sub
    Public Event AllocationGroupChangedEvent As Views.AllocationGroupChangedEventHandler Implements Views.IFormFooterView.AllocationGroupChangedEvent

End Class
