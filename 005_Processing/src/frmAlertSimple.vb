Imports System.Media
Imports Utilities
Imports TradeBaseClasses

''' <summary>
''' Drives a price-alert dialog in three modes: Add shows an alert that has just fired, playing its
''' sound and pushing it to the grid; Modify edits an existing alert; any other mode builds a new
''' alert from the full sorted list of currency pairs. The caller sets Mode, Alert and optionally
''' Currency before showing the form, because Load reads them. Picking a pair or condition runs
''' SetValue, which prefills the value from the live bid or offer. When no price is known yet,
''' SetValue subscribes and disables OK until OnSubscription sees data. Every subscription is
''' tracked in _subscribedCurrs and released when the form closes.
''' </summary>
Public Class frmAlertSimple
    Inherits BaseForm

    ''' <summary>
    ''' Pairs this form has subscribed to; checked before subscribing so each pair is subscribed
    ''' once, and walked when the form closes to unsubscribe them all.
    ''' </summary>
    Private _subscribedCurrs As New ArrayList
    ''' <summary>
    ''' Built once from the embedded sound resource; played only when an Add-mode alert has sound
    ''' turned on.
    ''' </summary>
    Private _soundPlayer As SoundPlayer
    ''' <summary>
    ''' Pair preselected in the new-alert list; when empty or Nothing, the first sorted pair is
    ''' chosen instead.
    ''' </summary>
    Private _curr As String

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitializeStaticData()

        ' The same delegate instance goes to both Subscribe and UnSubscribe, so the callback
        ' registered here can be removed later.
        _onDataDel = New OnDataUpdate(AddressOf OnSubscription)

        _soundPlayer = New SoundPlayer(My.Resources.WhoopFlp)

    End Sub

    Private Sub InitializeStaticData()

        lblStatus.Text = My.Resources.subscribing
        CheckBoxEnable.Text = My.Resources.enable
        CheckBoxSound.Text = My.Resources.sound
        lblSymbol.Text = My.Resources.currencypair
        lblCondition.Text = My.Resources.condition
        lblAlertInfo.Text = My.Resources.alertcriteria
        lblValue.Text = My.Resources.value
        btnCancel.Text = My.Resources.cancel
        btnOK.Text = My.Resources.ok

    End Sub

    ''' <summary>
    ''' Add mode offers only the condition for the fired alert's side, while other modes offer both.
    ''' The selection then follows _alert.BuySell, so with no alert the first entry (sell) stays
    ''' selected.
    ''' </summary>
    Private Sub AddConditions()

        cmbCondition.Items.Clear()

        If _Mode = ModeType.Add Then
            If _alert.BuySell = "SELL" Then
                cmbCondition.Items.Add(My.Resources.sell & " >=")
            Else
                cmbCondition.Items.Add(My.Resources.buy & " <=")
            End If
        Else
            cmbCondition.Items.Add(My.Resources.sell & " >=")
            cmbCondition.Items.Add(My.Resources.buy & " <=")
        End If

        ' Setting SelectedIndex raises cmbCondition_SelectedIndexChanged, which calls SetValue.
        cmbCondition.SelectedIndex = 0

        If _alert IsNot Nothing Then
            If _alert.BuySell = "SELL" Then
                cmbCondition.SelectedIndex = cmbCondition.FindString(My.Resources.sell & " >=")
            Else
                cmbCondition.SelectedIndex = cmbCondition.FindString(My.Resources.buy & " <=")
            End If
        End If

    End Sub

    Private Sub frmAlertSimple_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.Load

        Dim list As New ArrayList
        ' Keys are copied into a list and sorted so the new-alert combo is alphabetical.
        For Each value As String In ClsGlobalConfig.InstrumentModelManager.AvailableCurrencyPairs.Keys
            list.Add(value)
        Next

        list.Sort()

        ' Conditions are filled before any pair is selected, so the condition text that SetValue
        ' checks is already in place.
        AddConditions()

        lblRenable.Text = My.Resources.reenablealert

        If _Mode = ModeType.Modify OrElse _Mode = ModeType.Add Then

            ' In Add and Modify the pair is fixed: the combo holds only the alert's own currency.
            cmbAvailable.Items.Add(_alert.Currency)
            cmbAvailable.SelectedIndex = cmbAvailable.FindString(_alert.Currency)

            If _Mode = ModeType.Add Then
                ' Removing first means a repeated Load does not stack a second handler.
                RemoveHandler nudValue.GotFocus, AddressOf MyGotFocus 'avoid adding multiple handles
                AddHandler nudValue.GotFocus, AddressOf MyGotFocus
                Utils.AddRemoveSpinner(nudValue, True)

                lblAlertInfo.Text = My.Resources.time & ": " & Now
                lblAlertInfo.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Me.Text = My.Resources.pricealert
                lblRenable.Visible = True

                If _alert.SoundWhenAlerted Then
                    _soundPlayer.Play()
                End If

                ' The fired alert goes to the grid at once, passing False where OK later passes
                ' the Enable box state.
                ClsGlobalConfig.GridManager.AddAlert(_alert, False)

            Else
                Me.Text = My.Resources.alertEditorModify
            End If

            ' These lines run after the pair selection, so they override anything SetValue
            ' prefilled.
            nudValue.Value = _alert.AlertAtValue
            CheckBoxSound.Checked = _alert.SoundWhenAlerted
            CheckBoxEnable.Checked = _alert.Status = Alert.StatusType.Active

        Else
            For Each value As String In list
                cmbAvailable.Items.Add(value)
            Next

            If String.IsNullOrEmpty(_curr) Then
                cmbAvailable.SelectedIndex = 0
            Else
                cmbAvailable.SelectedIndex = cmbAvailable.FindString(_curr)
            End If

            Me.Text = My.Resources.alertEditor
        End If

    End Sub

    ''' <summary>
    ''' In Add mode focus moves straight on to the label, so the fired alert's value cannot be typed
    ''' into.
    ''' </summary>
    Private Sub MyGotFocus(ByVal sender As Object, ByVal e As EventArgs)
        lblValue.Focus()
    End Sub

    Private Sub cmbAvailable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAvailable.SelectedIndexChanged

        ' SetValue runs first because it both prefills the value and returns the item whose
        ' decimals and pip increment size the spinner.
        Dim currItem As CurrencyItem = SetValue()

        nudValue.DecimalPlaces = currItem.NumberDecimalPlaces
        nudValue.Increment = currItem.GetPriceHelper(QuickFixEngineConstants.SideType.Buy).PipIncrement

    End Sub

    Public Property Currency() As String
        Get
            Return _curr
        End Get
        Set(ByVal value As String)
            _curr = value
        End Set
    End Property

    Private _mode As ModeType
    Public Property Mode() As ModeType
        Get
            Return _mode
        End Get
        Set(ByVal value As ModeType)
            _mode = value
        End Set
    End Property

    Private _alert As Alert
    Public Property Alert() As Alert
        Get
            Return _alert
        End Get
        Set(ByVal value As Alert)
            _alert = value
        End Set
    End Property

    ''' <summary>
    ''' A zero bid or offer means no quote has arrived yet, so the method subscribes and waits
    ''' instead of prefilling. In Add mode it prefills nothing but still returns the looked-up item
    ''' for the caller.
    ''' </summary>
    Private Function SetValue() As CurrencyItem

        Dim currItem As CurrencyItem = ClsGlobalConfig. _
          InstrumentModelManager.GetCurrency(cmbAvailable.Text)

        If _Mode <> ModeType.Add AndAlso currItem IsNot Nothing Then

            ' The condition is matched by the localized sell word; any other text is treated as
            ' the buy side.
            If cmbCondition.Text.Contains(My.Resources.sell) Then
                If currItem.Bid = 0 Then
                    SubscribeAndWait()
                Else
                    nudValue.Value = currItem.GetPriceHelper(QuickFixEngineConstants.SideType.Sell).LimitRate(-1)
                    Reenable()
                End If
            Else
                If currItem.Offer = 0 Then
                    SubscribeAndWait()
                Else
                    nudValue.Value = currItem.GetPriceHelper(QuickFixEngineConstants.SideType.Buy).LimitRate(-1)
                    Reenable()
                End If

            End If
        End If

        Return currItem

    End Function

    ''' <summary>
    ''' Undoes SubscribeAndWait once a price is known.
    ''' </summary>
    Private Sub Reenable()
        nudValue.Enabled = True
        lblStatus.Visible = False
        btnOK.Enabled = True
    End Sub

    ''' <summary>
    ''' Locks value entry and OK until a price arrives and SetValue calls Reenable.
    ''' </summary>
    Private Sub SubscribeAndWait()

        nudValue.Enabled = False
        lblStatus.Visible = True
        btnOK.Enabled = False

        If Not _subscribedCurrs.Contains(cmbAvailable.Text) Then
            _subscribedCurrs.Add(cmbAvailable.Text)
            ClsGlobalConfig.InstrumentModelManager.Subscribe(cmbAvailable.Text, _onDataDel)
        End If
    End Sub

    Private Sub cmbCondition_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCondition.SelectedIndexChanged
        SetValue()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' The condition text is split on spaces: word 0 picks the side and word 1 is the operator
        ' passed to AlertManager. For example, "Sell >=" gives SELL and ">=".
        Dim strArray() As String = cmbCondition.Text.Split(" ".ToCharArray())
        Dim type As String = "BUY"
        If strArray(0) = My.Resources.sell Then
            type = "SELL"
        End If

        If _mode = ModeType.Modify Then

            ' The new value is written onto the original alert before ModifyAlert receives it.
            _alert.AlertAtValue = CDbl(nudValue.Value)

            Dim modifiedAlert As Alert

            Dim forceReenable As Boolean = False
            ' True when the sound or enable choice differs from the stored alert, for example when
            ' sound was on and the box is now unchecked.
            If CheckBoxSound.Checked <> _alert.SoundWhenAlerted _
               OrElse CheckBoxEnable.Checked <> (_alert.Status = Alert.StatusType.Active) Then
                forceReenable = True
            End If

            modifiedAlert = ClsGlobalConfig.AlertManager.ModifyAlert(_alert, type, strArray(1), forceReenable)

            ' When ModifyAlert returns Nothing, the grid is left untouched.
            If modifiedAlert IsNot Nothing Then
                modifiedAlert.SoundWhenAlerted = CheckBoxSound.Checked
                ClsGlobalConfig.GridManager.AddAlert(modifiedAlert, CheckBoxEnable.Checked)
            End If

        ElseIf Mode = ModeType.Add Then

            _alert.SoundWhenAlerted = CheckBoxSound.Checked
            ClsGlobalConfig.GridManager.AddAlert(_alert, CheckBoxEnable.Checked)

        Else
            'new Alert
            Dim newAlert As Alert = ClsGlobalConfig.AlertManager.AddAlert(cmbAvailable.Text, type, strArray(1), _
              CDbl(nudValue.Value))
            newAlert.SoundWhenAlerted = CheckBoxSound.Checked
            ClsGlobalConfig.GridManager.AddAlert(newAlert, CheckBoxEnable.Checked)
        End If

        ' Subscriptions are dropped on both OK and Cancel.
        CloseMe(True)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        CloseMe(False)
    End Sub

    Private Delegate Sub onPriceUpdateDel(ByVal ccy As String)

    Private _onDataDel As OnDataUpdate

    ''' <summary>
    ''' Called for market updates on subscribed pairs. It acts only while the waiting status is
    ''' shown, so later ticks do not overwrite a value the user has already been offered.
    ''' </summary>
    Private Sub OnSubscription(ByVal t_barUpdateType As DataUpdateType, ByVal state As Object, ByVal value As Object)
        Dim item As MarketDataItem = DirectCast(value, MarketDataItem)
        If _subscribedCurrs.Contains(item.CurrencyPair) Then
            If lblStatus.Visible Then
                SetValue()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the form; FormClosed then unsubscribes every pair this form subscribed to.
    ''' </summary>
    Private Sub CloseMe(ByVal keepSubscribed As Boolean)
        Me.Close()
    End Sub

    ''' <summary>
    ''' However the form is closed, every pair this form subscribed to is unsubscribed.
    ''' </summary>
    Private Sub frmAlertSimple_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyClass.FormClosed
        For Each ccy As String In _subscribedCurrs
            ClsGlobalConfig.InstrumentModelManager.UnSubscribe(ccy, _onDataDel)
        Next
        _subscribedCurrs.Clear()
    End Sub

    Private Sub CheckBoxSound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSound.CheckedChanged

        If _alert IsNot Nothing Then
        End If

    End Sub
End Class
