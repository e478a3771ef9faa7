Imports Utilities
Imports Utilities.DataTypes
Imports Utilities.ModeType
Imports Utilities.WhiteLabelSupport
Imports Processing.My.Resources.Resources
Imports Views
Public Class AlertMgr
	''' <summary>
	''' Two-level index: the outer key is currency plus side (e.g. "EURUSDBUY"), and each inner
	''' Hashtable maps a full alert name to its Alert, so a tick only reaches alerts on that
	''' pair and side.
	''' </summary>
	Private _alerts As Dictionary(Of String, Hashtable) = _
		New Dictionary(Of String, Hashtable)
	Public Event AlertAdded(ByVal alert As Alert)
	Public Event AlertStatusChanged(ByVal alert As Alert)
	''' <summary>
	''' One delegate instance is kept so that UnSubscribe in DeleteAlert receives the same
	''' delegate that Subscribe in AddAlert registered.
	''' </summary>
	Protected _onDataDel As New OnDataUpdate(AddressOf OnMarketData)

	''' <summary>
	''' Read from the grid manager's alert table, not from _alerts, taking the alert object held
	''' in each row.
	''' </summary>
	Public ReadOnly Property Alerts() As ArrayList
		Get
			Dim arr As New ArrayList
			For Each row As DataRow In ClsGlobalConfig.GridManager.AlertTable.Rows()
				arr.Add(row.Item(ClsDisplayGridManager._ALERT & "alert"))
			Next
			Return arr
		End Get
	End Property

#Region "Private Methods"
	''' <summary>
	''' val only decides whether to go on; whether an alert fires comes from that alert's own
	''' condition tree.
	''' </summary>
	Public Sub ReceivedUpdate(ByVal ccy As String, ByVal buysell As String, ByVal val As Double)
		Dim h As Hashtable

		Dim p_strHashName As String = Processing.AlertMgr.GetHashName(ccy, buysell)

		'dont want 0 values
		If val = 0 Then Exit Sub

		If _alerts.ContainsKey(p_strHashName) Then
			h = _alerts(p_strHashName)
			For Each t_objAlert As Alert In h.Values()
				' Alerts start Disabled in Alert.Init, so a newly added alert is skipped here
				' until its status is set to Active.
				If t_objAlert.Status = Alert.StatusType.Active Then
					If t_objAlert.Evaluate Then
						' Set before the form is shown, so the form opens in AlertAlerted mode
						' and later ticks skip this alert until it is reset.
						t_objAlert.Status = Alert.StatusType.Alerted
						ShowNotification(t_objAlert)
					End If
				End If
			Next
		End If
	End Sub

	Private Sub ShowNotification(ByVal a As Alert)
		ShowAlertForm(a)
	End Sub
#End Region

#Region "Public Methods"
	''' <summary>
	''' Files an alert built from its own conditions under each of its currencies, on the side
	''' that DeleteAlert looks in (BUY when its name holds the buy text, else SELL), so that ticks
	''' on that side evaluate it and a delete removes it.
	''' </summary>
	Public Sub AddAlert(ByRef alert As Alert)
		Dim side As String = If(alert.Name.Contains(buy), "BUY", "SELL")
		For Each ccy As String In alert.Currencies
			ClsGlobalConfig.InstrumentModelManager.Subscribe(ccy, _onDataDel)
			Dim p_strHashName As String = Processing.AlertMgr.GetHashName(ccy, side)
			If Not _alerts.ContainsKey(p_strHashName) Then _alerts.Add(p_strHashName, New Hashtable)
			_alerts(p_strHashName)(alert.Name) = alert
		Next
		RaiseEvent AlertAdded(alert)
	End Sub

	''' <summary>
	''' Plain concatenation: ("EURUSD", "BUY") gives the bucket key "EURUSDBUY", and ("EURUSD",
	''' "BUY", "&gt;", "1.2") gives the alert name "EURUSDBUY&gt;1.2".
	''' </summary>
	Public Shared Function GetHashName(ByVal ccy As String, ByVal bidoffer As String, _
		Optional ByVal op As String = "", Optional ByVal val As String = "") As String
		Return ccy & bidoffer & op & val
	End Function

	Public Sub ShowAlertForm(ByVal curr As String)
		Dim a As frmAlertSimple = GetAlertForm()
		a.Currency = curr
		a.ShowDialog()
	End Sub

	Private Function GetAlertForm(Optional ByVal a As Alert = Nothing) As frmAlertSimple
		Dim alertForm As New frmAlertSimple
		If Not a Is Nothing Then
			alertForm.Alert = a
			If a.Status = Alert.StatusType.Alerted Then
				alertForm.Mode = ModeType.AlertAlerted
			Else
				alertForm.Mode = ModeType.AlertActive
			End If
		End If
		Return alertForm
	End Function

	Public Sub ShowAlertForm(Optional ByVal a As Alert = Nothing)
		GetAlertForm(a).ShowDialog()
	End Sub

	''' <summary>
	''' Example: ("EURUSD", "BUY", "&gt;", 1.2) files the alert under "EURUSDBUY" as
	''' "EURUSDBUY&gt;1.2"; if that name already exists, the stored alert is returned and
	''' AlertAdded is not raised.
	''' </summary>
	Public Function AddAlert(ByVal ccy As String, ByVal bidoffer As String, _
		ByVal op As String, ByVal val As Double) As Alert
		Dim a As New Alert
		Dim added As Boolean = False
		Dim ctrl As OurControls.ConditionalCtrl
		Dim p_arrCond As New ArrayList

		ctrl = New OurControls.ConditionalCtrl(ccy, bidoffer, op, val)

		ctrl.CurrencyMgr = ClsGlobalConfig.InstrumentModelManager
		p_arrCond.Add(ctrl)

		ClsGlobalConfig.InstrumentModelManager.Subscribe(ccy, _onDataDel)

		If Not (a.Currencies.Contains(ccy)) Then
			a.Currencies.Add(ccy)
		End If

		a.Conditionals = p_arrCond
		Dim p_strHashName As String = Processing.AlertMgr.GetHashName(ccy, bidoffer)
		Dim p_strAlertName As String = Processing.AlertMgr.GetHashName(ccy, bidoffer, _
			op, val.ToString)
		a.Name = p_strAlertName
		a.BuySell = bidoffer
		a.Op = op
		a.AlertAtValue = val
		If _alerts.ContainsKey(p_strHashName) Then
			If Not _alerts(p_strHashName).ContainsKey(p_strAlertName) Then
				_alerts(p_strHashName).Add(p_strAlertName, a)
				added = True
			Else
				a = _alerts(p_strHashName).Item(p_strAlertName)
			End If
		Else
			Dim h As New Hashtable
			h.Add(p_strAlertName, a)
			_alerts.Add(p_strHashName, h)
			added = True
		End If
		If added Then
			RaiseEvent AlertAdded(a)
		End If
		Return a
	End Function

	''' <summary>
	''' When soundorenablechanged is False and another alert already holds the name built from
	''' the new side, the user is told and Nothing is returned. Otherwise the alert is deleted
	''' and rebuilt with the new side and op, replacing the caller's reference with a fresh
	''' alert that has default status and sound.
	''' </summary>
	Public Function ModifyAlert(ByRef alert As Processing.Alert, ByVal bidoffer As String, _
		ByVal op As String, ByVal soundorenablechanged As Boolean) As Alert
		Dim p_strHashName As String = Processing.AlertMgr.GetHashName(alert.Currency, bidoffer)
		Dim p_strAlertName As String = Processing.AlertMgr.GetHashName(alert.Currency, bidoffer, _
			op, alert.AlertAtValue)
		If Not soundorenablechanged Then
			If _alerts.ContainsKey(p_strHashName) AndAlso _
				_alerts(p_strHashName).ContainsKey(p_strAlertName) Then
				If Not (alert.Name.Equals(p_strAlertName)) Then
					Utils.MsgboxWait(alertExistsAlready, MsgBoxStyle.OkCancel, _
						My.Resources.Resources.alert, , Utilities.WhiteLabelSupport.DataBaseItem.None)
					Return Nothing
				End If
			End If
		End If
		DeleteAlert(alert)

		alert = AddAlert(alert.Currency, bidoffer, op, alert.AlertAtValue)

		Return alert
	End Function

	Public Sub DeleteAlert(ByRef a As Alert)
		Dim p_strHashName As String

		' The BUY bucket is used if the name contains the buy resource text, otherwise the
		' SELL bucket.
		If a.Name.Contains(buy) Then
			p_strHashName = Processing.AlertMgr.GetHashName(a.Currency, "BUY")
		Else
			p_strHashName = Processing.AlertMgr.GetHashName(a.Currency, "SELL")
		End If

		If _alerts.ContainsKey(p_strHashName) AndAlso _
			_alerts(p_strHashName).Contains(a.Name) Then

			_alerts(p_strHashName).Remove(a.Name)
		End If

		ClsGlobalConfig.InstrumentModelManager.UnSubscribe(a.Currency, _onDataDel)
		ClsGlobalConfig.GridManager.DeleteAlert()
	End Sub

	''' <summary>
	''' A Bid update goes to the SELL side with the bid price; every other update type goes to
	''' BUY with the offer price.
	''' </summary>
	Private Sub OnMarketData(ByVal t_barUpdateType As DataUpdateType, ByVal state As Object, _
		ByVal value As Object)
		Dim item As MarketDataItem = DirectCast(value, MarketDataItem)
		If t_barUpdateType = DataUpdateType.Bid Then
			Me.ReceivedUpdate(item.CurrencyPair, "SELL", _
				Convert.ToDouble(item.Bid))
		Else
			Me.ReceivedUpdate(item.CurrencyPair, "BUY", _
				Convert.ToDouble(item.Offer))
		End If
	End Sub
#End Region

End Class	'AlertMgr Class
