Imports Processing.ClsGlobalConfig
Imports Utilities
Imports Processing
Imports OurControls
''' <summary>
''' Edits the three stored one-click amounts for the pair in _curr; errors from the lot controls
''' arrive through ValueChangedEvent and decide whether Apply is enabled.
''' </summary>
Public Class FrmDefaults

    Private orderFormHelper As OrderFormHelper
    ''' <summary>
    ''' Receives the three new amounts on Apply so the order panel refreshes its one-click buttons.
    ''' </summary>
    Private ReadOnly panel As MarketOrderDetailsPanel
    ''' <summary>
    ''' Shared, so constructing another FrmDefaults replaces the pair for every instance, including
    ''' one already open.
    ''' </summary>
    Private Shared _curr As String
    ''' <summary>
    ''' Last error text reported by each control; Nothing until that control first raises
    ''' ValueChangedEvent.
    ''' </summary>
    Private lot1Err As String
    Private lot2Err As String
    Private lot3Err As String

    ''' <summary>
    ''' Saves preset slots 1 to 3 for the pair, then sends the same values to the panel in slot
    ''' order.
    ''' </summary>
    Private Sub btnApplyDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyDefault.Click
        Dim lot1 As ULong = LotCtrl1.Value
        Dim lot2 As ULong = LotCtrl2.Value
        Dim lot3 As ULong = LotCtrl3.Value

        QuickTradeAmount(_curr, 1) = lot1
        QuickTradeAmount(_curr, 2) = lot2
        QuickTradeAmount(_curr, 3) = lot3

        ' Long holds every amount up to the controls' Maximum of 10,000,000,000.
        Dim Amounts As New List(Of Long)
        Amounts.Add(CLng(LotCtrl1.Value))
        Amounts.Add(CLng(LotCtrl2.Value))
        Amounts.Add(CLng(LotCtrl3.Value))
        panel.ResetOneClickAmounts(Amounts)
        Me.Close()
    End Sub

    Private Sub btnCancelDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelDefault.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the stored presets, shows them on the disabled caption buttons, then loads them into
    ''' the lot controls.
    ''' </summary>
    Private Sub frmDefaults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim amount1 As ULong = QuickTradeAmount(_curr, 1)
        Dim amount2 As ULong = QuickTradeAmount(_curr, 2)
        Dim amount3 As ULong = QuickTradeAmount(_curr, 3)

        btnDefaultAmt1.Text = Utils.FormatValueAsString(amount1)
        btnDefaultAmt2.Text = Utils.FormatValueAsString(amount2)
        btnDefaultAmt3.Text = Utils.FormatValueAsString(amount3)

        Dim state1 As Boolean = LotDisplayMode = LotMode.Lot

        ' In lot mode each stored value is multiplied by the pair's increment before reaching the
        ' control, e.g. 5 with an increment of 1000 becomes Amount 5000.
        If state1 = True Then
            amount1 *= Utils.TradeAmountIncrement(_curr)
            amount2 *= Utils.TradeAmountIncrement(_curr)
            amount3 *= Utils.TradeAmountIncrement(_curr)
        End If

        Me.InitializeLots(LotCtrl1, amount1)
        Me.InitializeLots(LotCtrl2, amount2)
        Me.InitializeLots(LotCtrl3, amount3)
        Me.InitializeStaticData()

        ' Pins the button panel near the bottom edge, e.g. Height 300, panel height 33 and border
        ' height 8 give Y = 254.
        Dim p As New Point
        p.X = Me.TableLayoutPanelButtons.Location.X
        p.Y = Me.Height - Me.TableLayoutPanelButtons.Height - BorderSize.Height - 5

        Me.TableLayoutPanelButtons.Location = p

    End Sub
    ''' <summary>
    ''' Sets mode, currency and limits before Amount, so the amount is assigned last, once mode,
    ''' currency and limits are in place.
    ''' </summary>
    Private Sub InitializeLots(ByVal ctrl As Views.ILotCtrlView, ByVal amt As ULong)
        ctrl.LotDisplayMode = LotDisplayMode
        ctrl.Initialized = True
        ctrl.Currency = _curr
        ' Replaces the designer Maximum of 100.
        ctrl.Maximum = 10000000000UL
        ctrl.EnforceMinimum = False
        ctrl.Minimum = Utils.MinimumTradeSize(_curr)
        ctrl.Amount = amt
    End Sub

    Private Sub InitializeStaticData()
        Me.lblDefaultAmount.Text = My.Resources.Resources.lbldefaultamount
        Me.lblChangeTo.Text = My.Resources.Resources.lblchangeto
        Me.Text = My.Resources.Resources.frmdefaultstext
        Me.btnApplyDefault.Text = My.Resources.Resources.apply
        Me.btnCancelDefault.Text = My.Resources.Resources.cancel
    End Sub

    Public Sub New(ByRef frm As OrderFormHelper, ByVal panel As MarketOrderDetailsPanel, ByVal ccyPair As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        orderFormHelper = frm
        Me.panel = panel
        _curr = ccyPair


    End Sub

    ''' <summary>
    ''' Keeps this control's error text, mirrors its value on the caption button, then recomputes
    ''' both error labels.
    ''' </summary>
    Private Sub nudOneClickAmount_ValueChanged(ByVal errortxt As String) Handles LotCtrl1.ValueChangedEvent
        lot1Err = errortxt
        Dim amt As ULong = LotCtrl1.Value
        btnDefaultAmt1.Text = Utils.FormatValueAsString(amt)
        DisplayError()
    End Sub

    Private Sub nudDefaultAmt2_ValueChanged(ByVal errortxt As String) Handles LotCtrl2.ValueChangedEvent
        lot2Err = errortxt
        Dim amt As ULong = LotCtrl2.Value
        btnDefaultAmt2.Text = Utils.FormatValueAsString(amt)
        DisplayError()
    End Sub

    Private Sub nudDefaultAmt3_ValueChanged(ByVal errortxt As String) Handles LotCtrl3.ValueChangedEvent
        lot3Err = errortxt
        Dim amt As ULong = LotCtrl3.Value
        btnDefaultAmt3.Text = Utils.FormatValueAsString(amt)
        DisplayError()
    End Sub

    ''' <summary>
    ''' Each label shows the first control, in order 1 to 3, whose error contains the matching
    ''' resource message, e.g. lot 2 too small and lot 3 too big show both labels.
    ''' </summary>
    Private Sub DisplayError()
        If ((lot1Err IsNot Nothing) AndAlso (lot1Err.Contains(My.Resources.Resources.errormsginvalidamt))) Then
            nrtlAmountMinError.Visible = True
            nrtlAmountMinError.Text = lot1Err
        ElseIf ((lot2Err IsNot Nothing) AndAlso lot2Err.Contains(My.Resources.Resources.errormsginvalidamt)) Then
            nrtlAmountMinError.Visible = True
            nrtlAmountMinError.Text = lot2Err
        ElseIf ((lot3Err IsNot Nothing) AndAlso lot3Err.Contains(My.Resources.Resources.errormsginvalidamt)) Then
            nrtlAmountMinError.Visible = True
            nrtlAmountMinError.Text = lot3Err
        Else
            nrtlAmountMinError.Visible = False
        End If

        If ((lot1Err IsNot Nothing) AndAlso lot1Err.Contains(My.Resources.Resources.errormsgamttobig)) Then
            nrtlAmountMaxError.Visible = True
            nrtlAmountMaxError.Text = lot1Err
        ElseIf ((lot2Err IsNot Nothing) AndAlso lot2Err.Contains(My.Resources.Resources.errormsgamttobig)) Then
            nrtlAmountMaxError.Visible = True
            nrtlAmountMaxError.Text = lot2Err
        ElseIf ((lot3Err IsNot Nothing) AndAlso lot3Err.Contains(My.Resources.Resources.errormsgamttobig)) Then
            nrtlAmountMaxError.Visible = True
            nrtlAmountMaxError.Text = lot3Err
        Else
            nrtlAmountMaxError.Visible = False
        End If
        ' Apply is enabled only while neither error label is visible.
        If nrtlAmountMinError.Visible OrElse nrtlAmountMaxError.Visible Then
            btnApplyDefault.Enabled = False
        Else
            btnApplyDefault.Enabled = True
        End If
    End Sub
End Class
