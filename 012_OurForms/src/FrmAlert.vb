Imports OurControls
Imports Processing
Imports Foundation

''' <summary>
''' Builds an alert from one or more stacked condition controls and shows a running summary of it.
''' The constructor fixes the alert type, and Load adds the first control at slot 0: a currency
''' condition or a news condition. `_conditionals` keeps the controls in slot order. Every add or
''' remove renumbers the slots and rebuilds the summary from each control's Text. On OK each control
''' is activated, and the collected currencies, plus a tree for currency conditions, are passed to
''' the alert manager.
''' </summary>
Public Class FrmAlert

#Region " Members "
    Private _availableCurrencies As Hashtable
    ''' <summary>
    ''' Index in this list always matches each control's Slot; the add, remove and OK logic rely on
    ''' that.
    ''' </summary>
    Private _conditionals As ArrayList
    ''' <summary>
    ''' Vertical gap in pixels between stacked condition controls.
    ''' </summary>
    Private Const SPACING As Integer = 4I

    Public Property AvailableCurrencies() As Hashtable
        Get
            Return _availableCurrencies
        End Get
        Set(ByVal value As Hashtable)
            _availableCurrencies = value
        End Set
    End Property
#End Region

#Region " Methods "

#Region " Forms/controls "



    ''' <summary>
    ''' Y position is Slot * Height + Slot * SPACING, so slot 2 with height 30 lands at 60 + 8 = 68.
    ''' </summary>
    Private Shared Sub SetLocation(ByRef ctrl As ConditionalCtrl)
        Dim newpoint As Point
        Dim offset As Integer = 0I
        offset = ctrl.Slot * SPACING
        newpoint = New Point(0I, ctrl.Slot * ctrl.Height + offset)
        ctrl.Location = newpoint
    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Also the handler for ConditionalAdded, so any currency condition can ask for a new condition
    ''' at a given slot.
    ''' </summary>
    Private Sub AddCurrencyConditional(ByVal slot As Integer)
        Try
            Dim cc As New ConditionalCtrl(ClsGlobalConfig.instrumentmodelmanager)
            cc.AvailableCurrencys = Me.AvailableCurrencies
            AddHandler cc.ExpressionChanged, AddressOf Me.ExpressionChanged
            AddHandler cc.ConditionalAdded, AddressOf Me.AddCurrencyConditional
            AddHandler cc.ConditionalRemoved, AddressOf Me.ConditionalRemoved
            ' Shifting first pushes existing controls at or after the slot down one, which frees
            ' that index for the insert.
            RearrangeConditionals(slot)
            _conditionals.Insert(slot, cc)
            cc.Slot = slot
            cc.Show()
            TableLayoutPanel2.Controls.Add(cc, 0, slot)
            Me.ExpressionChanged(Nothing)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, "Exception in frmAlert/AddConditional: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    Private Sub AddNewsConditional(ByVal slot As Integer)
        Try
            Dim cc As New newsAlertCtrl()
            cc.AvailableCurrencys = Me.AvailableCurrencies
            Me._conditionals.Insert(slot, cc)
            cc.Slot = slot
            TableLayoutPanel2.Controls.Add(cc, 0, slot)
            Me.ExpressionChanged(Nothing)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, "Exception in frmAlert/AddConditional: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub


    Private Sub RearrangeConditionals(ByVal slot As Integer)
        ' Walks backwards so each entry is renumbered from its current index.
        For i As Integer = _conditionals.Count - 1I To 0I Step -1I
            If i >= slot Then
                CType(_conditionals.Item(i), ConditionalCtrl).Slot = i + 1I
                SetLocation(CType(_conditionals.Item(i), ConditionalCtrl))
            End If
        Next
    End Sub


    ''' <summary>
    ''' Slot is read first because the loop also renumbers the removed control. Removing slot 1 of
    ''' three gives old entries 1 and 2 slots 0 and 1; RemoveAt(1) then leaves old entry 2 at slot
    ''' 1.
    ''' </summary>
    Private Sub ConditionalRemoved(ByRef cc As ConditionalCtrl)
        Dim slot As Integer = cc.Slot
        Me.TableLayoutPanel2.Controls.Remove(cc)
        For i As Integer = _conditionals.Count - 1I To 0I Step -1I
            If i >= slot Then
                CType(_conditionals.Item(i), ConditionalCtrl).Slot = i - 1I
                SetLocation(CType(_conditionals.Item(i), ConditionalCtrl))
            End If
        Next
        _conditionals.RemoveAt(slot)
        Me.ExpressionChanged(Nothing)
    End Sub


    ''' <summary>
    ''' The argument is ignored; texts are joined with no separator.
    ''' </summary>
    Private Sub ExpressionChanged(ByRef ctrl As OurControls.ConditionalCtrl)
        Dim AlertText As String = "Alert me when "
        For Each cc As baseAlertCtrl In _conditionals
            AlertText &= cc.Text
        Next
        textBoxAlert.Text = AlertText
    End Sub
#End Region


#End Region
    Private _alerttype As AlertType
    Public Sub New(ByVal type As AlertType)
        InitializeComponent()
        _alerttype = type
        _conditionals = New ArrayList
    End Sub
    Private Sub frmAlert_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If _alerttype = AlertType.FXAlert Then
            AddCurrencyConditional(0)

        Else
            AddNewsConditional(0)
        End If

        Me.ExpressionChanged(Nothing)
    End Sub
    Private Sub close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim newAlert As New Alert
        ' Index 0 requires at least one condition, which Load always adds.
        Dim lastCc As baseAlertCtrl = _conditionals(0I)

        For Each cc As baseAlertCtrl In _conditionals
            Dim ccty As String = cc.Activate()
            If Not newAlert.Currencies.Contains(ccty) Then
                newAlert.Currencies.Add(ccty)
            End If

            lastCc = cc
        Next

        ' Clears the last operator so no trailing link dangles.
        lastCc.LogicalOperator = ""
        ' Exact type match, so a tree and text are set only for currency conditions; the alert is
        ' added either way.
        If GetType(ConditionalCtrl) Is lastCc.GetType Then
            newAlert.SetTree(ConditionalCtrl.Treeify(_conditionals))
            newAlert.Text = textBoxAlert.Text
        End If

        ClsGlobalConfig.alertmanager.AddAlert(newAlert)
        Me.Close()
    End Sub
End Class
