#Region " Imports "

Imports Utilities

#End Region

Partial Public Class FrmReports
	Inherits BaseForm

	#Region " online Reports "


	Private Sub PopulateOrderDataTable(ByVal oOrder As OrderHistory.AOrderEvent, ByVal ordersDt As ReportsDataSet.OrdersDataTable, ByVal isLeg As Boolean, ByVal legInfo As String)
		Dim oLimitOE As OrderHistory.LimitOE = Nothing
		Dim oStopLimitOE As OrderHistory.StopLimitOE = Nothing
		Dim oStopOE As OrderHistory.StopOE = Nothing
		Dim oTrailingStopOE As OrderHistory.TrailingStopOE = Nothing
		Dim oMarketOE As OrderHistory.MarketOE = Nothing
		Dim oMarketSlppageOE As OrderHistory.MarketSlippageOE = Nothing
		' The first matching type wins, so only one typed variable is set and the rest stay
		' Nothing; the later blocks rely on this when they test those variables for Nothing.
		If TypeOf oOrder Is OrderHistory.MarketOE Then
			oMarketOE = CType(oOrder, OrderHistory.MarketOE)
		ElseIf TypeOf oOrder Is OrderHistory.LimitOE Then
			oLimitOE = CType(oOrder, OrderHistory.LimitOE)
		ElseIf TypeOf oOrder Is OrderHistory.TrailingStopOE Then
			oTrailingStopOE = CType(oOrder, OrderHistory.TrailingStopOE)
		ElseIf TypeOf oOrder Is OrderHistory.StopLimitOE Then
			oStopLimitOE = CType(oOrder, OrderHistory.StopLimitOE)
		ElseIf TypeOf oOrder Is OrderHistory.StopOE Then
			oStopOE = CType(oOrder, OrderHistory.StopOE)
		ElseIf TypeOf oOrder Is OrderHistory.MarketSlippageOE Then
			oMarketSlppageOE = CType(oOrder, OrderHistory.MarketSlippageOE)
		End If


		Dim eventTypeString As String
		Dim orderStatusString As String
		Dim oInstr As OrderHistory.FxInstrument

		Dim thisrow As New ArrayList
		thisrow.Clear()
		thisrow.Add(oOrder.ordID)
		' Columns so far: 0 id, 1 order type, 2 event, 3 time, 4 status; PopulateOcoOrderDataTable
		' overwrites some by these same positions.
		thisrow.Add(GetOrderType(oOrder))
		eventTypeString = GetEventTypeString(oOrder)
		thisrow.Add(eventTypeString)
		thisrow.Add(GetLocalOrGMTTime(oOrder.transTime))
		orderStatusString = GetOrderStatusString(oOrder)
		thisrow.Add(orderStatusString)
		thisrow.Add(oOrder.partyID)
		thisrow.Add(oOrder.submitDate.ToString)
		thisrow.Add(oOrder.buySell.ToString)
		oInstr = oOrder.instr
		' Pair text joins base and term with a slash, e.g. "EUR" and "USD" give "EUR/USD"; base,
		' term and tenor follow as their own columns.
		thisrow.Add(oInstr.base & "/" & oInstr.term)
		thisrow.Add(oInstr.base)
		thisrow.Add(oInstr.term)
		thisrow.Add(oInstr.tenor)     'reports grouping
		thisrow.Add(oOrder.amt.ToString)

		' Example: amt 1,000,000 with availAmt 250,000 on a filled event adds 750,000 to the
		' running total; leg rows and other event types add nothing.
		If isLeg = False AndAlso oOrder.ET = OrderHistory.EventType.filled Then _masterFilledAmt += (oOrder.amt - oOrder.availAmt)

		thisrow.Add(oOrder.amt - oOrder.availAmt)
		thisrow.Add(oOrder.availAmt.ToString)

		' A canceled order shows its whole amt in this column, not only the part left unfilled.
		If oOrder.OS = OrderHistory.OrderStatus.canceled Then
			thisrow.Add(oOrder.amt.ToString)
		Else
			thisrow.Add("--")
		End If

		' Leg rows never show a limit rate; otherwise it comes from the order's own type, e.g. the
		' advRate of a discretionary order, and a market order gets "--".
		If isLeg Then
			thisrow.Add("--")
		Else
			If TypeOf oOrder Is OrderHistory.LimitOE Then
				thisrow.Add(oLimitOE.rate.ToString)
			ElseIf TypeOf oOrder Is OrderHistory.StopLimitOE Then
				thisrow.Add(oStopLimitOE.limitRate.ToString)
			ElseIf TypeOf oOrder Is OrderHistory.TrailingStopOE Then
				If oTrailingStopOE.limitRate.HasValue Then
					thisrow.Add(oTrailingStopOE.limitRate.ToString)
				Else
					thisrow.Add("--")
				End If
			ElseIf TypeOf oOrder Is OrderHistory.DiscretionaryOE Then
				thisrow.Add(CType(oOrder, OrderHistory.DiscretionaryOE).advRate.ToString)
			Else
				thisrow.Add("--")
			End If
		End If

		' Single-leg types give their trade rate on filled or partially filled status; composite
		' and stop types give it only when the event itself is a fill.
		If ((oOrder.OS = OrderHistory.OrderStatus.filled) OrElse (oOrder.OS = OrderHistory.OrderStatus.partiallyFilled)) Then
			If TypeOf oOrder Is OrderHistory.MarketOE Then
				thisrow.Add(oMarketOE.trd.rate.ToString)
			ElseIf TypeOf oOrder Is OrderHistory.MarketSlippageOE Then
				thisrow.Add(oMarketSlppageOE.trd.rate.ToString)
			ElseIf TypeOf oOrder Is OrderHistory.LimitOE Then
				thisrow.Add(oLimitOE.trd.rate.ToString)
			ElseIf TypeOf oOrder Is OrderHistory.StopLimitOE Then
				thisrow.Add(oStopLimitOE.trd.rate.ToString)
			ElseIf TypeOf oOrder Is OrderHistory.TrailingStopOE Then
				thisrow.Add(oTrailingStopOE.trd.rate.ToString)
			ElseIf oOrder.ET = OrderHistory.EventType.filled Then
				If TypeOf oOrder Is OrderHistory.IfDoneOE _
				OrElse TypeOf oOrder Is OrderHistory.IfDoneOcoOE _
				OrElse TypeOf oOrder Is OrderHistory.OcoOE _
				OrElse TypeOf oOrder Is OrderHistory.DiscretionaryOE _
				OrElse TypeOf oOrder Is OrderHistory.StopOE Then
					thisrow.Add(oOrder.trd.rate)
				Else : thisrow.Add("--")
				End If
			Else : thisrow.Add("--")
			End If
		Else : thisrow.Add("--")
		End If

		thisrow.Add(GetExpirationString(oOrder))

		' A stop order shows the price side of its trailing-stop variable when that was set above,
		' else that of its stop variable, else "--".
		If TypeOf oOrder Is OrderHistory.StopLimitOE Then
			thisrow.Add(oStopLimitOE.priceSide.ToString)
		ElseIf TypeOf oOrder Is OrderHistory.StopOE Then
			If oTrailingStopOE IsNot Nothing Then
				thisrow.Add(oTrailingStopOE.priceSide.ToString)
			ElseIf oStopOE Is Nothing Then
				thisrow.Add("--")
			Else
				thisrow.Add(oStopOE.priceSide.ToString)
			End If
		Else : thisrow.Add("--")
		End If

		' The GoTo jumps keep this block to one value: trailing trigger rate if present, then stop
		' trigger rate, else "--".
		If TypeOf oOrder Is OrderHistory.StopLimitOE Then
			If Not oStopLimitOE.trigRate.HasValue Then
				thisrow.Add("--")
			Else
				thisrow.Add(oStopLimitOE.trigRate.ToString)
			End If
		ElseIf TypeOf oOrder Is OrderHistory.StopOE Then
			If oTrailingStopOE IsNot Nothing Then
				If oTrailingStopOE.trigRate.HasValue Then
					thisrow.Add(oTrailingStopOE.trigRate.ToString)
					GoTo donepiece
				End If
			End If
			If oStopOE IsNot Nothing Then
				If oStopOE.trigRate.HasValue Then
					thisrow.Add(oStopOE.trigRate.ToString)
					GoTo donepiece
				End If
			End If
			thisrow.Add("--")
		Else : thisrow.Add("--")
		End If
donepiece:

		' Same fallback order as the trigger rate, for the trigger time, which is shown through
		' GetLocalOrGMTTime.
		If TypeOf oOrder Is OrderHistory.StopLimitOE Then
			If Not oStopLimitOE.trigDate.HasValue Then
				thisrow.Add("--")
			Else
				thisrow.Add(GetLocalOrGMTTime(oStopLimitOE.trigDate.Value))
			End If
		ElseIf TypeOf oOrder Is OrderHistory.StopOE Then
			If oTrailingStopOE IsNot Nothing Then
				If oTrailingStopOE.trigDate.HasValue Then
					thisrow.Add(GetLocalOrGMTTime(oTrailingStopOE.trigDate.Value))
					GoTo donesubpiece
				End If
			End If
			If oStopOE IsNot Nothing Then
				If oStopOE.trigDate.HasValue Then
					thisrow.Add(GetLocalOrGMTTime(oStopOE.trigDate.Value))
					GoTo donesubpiece
				End If
			End If
			thisrow.Add("--")
		Else : thisrow.Add("--")
		End If
donesubpiece:

		' "True" whenever amt differs from minAmt, e.g. amt 1,000,000 and minAmt 500,000; equal
		' amounts give "False".
		If oOrder.amt = oOrder.minAmt Then
			thisrow.Add("False")
		Else
			thisrow.Add("True")
		End If

		thisrow.Add(isLeg)
		thisrow.Add(_masterFilledAmt)

		' A trade id is only written for filled, partially filled or canceled orders that carry a
		' trade.
		If oOrder.OS = OrderHistory.OrderStatus.filled _
		OrElse (oOrder.OS = OrderHistory.OrderStatus.partiallyFilled) _
		OrElse oOrder.OS = OrderHistory.OrderStatus.canceled Then

			If oOrder.trd IsNot Nothing Then
				thisrow.Add(oOrder.trd.id)
			Else
				thisrow.Add("--")
			End If
		Else
			thisrow.Add("--")
		End If
		If oOrder.posId Is Nothing Then
			thisrow.Add("--")
		Else : thisrow.Add(oOrder.posId)
		End If


		' Stop rate column: the order's own nullable stopRate when present, else "--".
		If TypeOf oOrder Is OrderHistory.TrailingStopOE Then
			If oTrailingStopOE IsNot Nothing Then
				If oTrailingStopOE.stopRate.HasValue Then
					thisrow.Add(oTrailingStopOE.stopRate.ToString)
				Else
					thisrow.Add("--")
				End If
			Else
				thisrow.Add("--")
			End If
		ElseIf TypeOf oOrder Is OrderHistory.StopLimitOE Then
			If oStopLimitOE IsNot Nothing Then
				If oStopLimitOE.stopRate.HasValue Then
					thisrow.Add(oStopLimitOE.stopRate.ToString)
				Else
					thisrow.Add("--")
				End If
			Else
				thisrow.Add("--")
			End If
		ElseIf TypeOf oOrder Is OrderHistory.StopOE Then
			If oStopOE IsNot Nothing Then
				If oStopOE.stopRate.HasValue Then
					thisrow.Add(oStopOE.stopRate.ToString)
				Else
					thisrow.Add("--")
				End If
			Else
				thisrow.Add("--")
			End If
		Else
			thisrow.Add("--")
		End If
		' Two columns, slippage and reference rate, filled only for market slippage orders.
		If TypeOf oOrder Is OrderHistory.MarketSlippageOE Then
			thisrow.Add(oMarketSlppageOE.slippage.ToString)
			thisrow.Add(oMarketSlppageOE.refRate.ToString)
		Else
			thisrow.Add("--")
			thisrow.Add("--")
		End If

		' LoadDataRow with True accepts the row at once; if the table has a primary key and a row
		' with the same key exists, that row is updated instead of a new one added.
		ordersDt.BeginLoadData()
		ordersDt.LoadDataRow(thisrow.ToArray, True)
		ordersDt.EndLoadData()

	End Sub

	''' <summary>
	''' Builds one row for an OCO order in the same column layout, either the order itself or leg 1
	''' or leg 2 as chosen by the flags.
	''' </summary>
	Private Sub PopulateOcoOrderDataTable(ByVal ocoObj As OrderHistory.OcoOE, ByVal ordersDt As ReportsDataSet.OrdersDataTable, ByVal isLeg As Boolean, ByVal isLeg1 As Boolean, ByVal isLeg2 As Boolean)
		Dim thisrow As New ArrayList
		thisrow.Clear()
		thisrow.Add(ocoObj.ordID)
		Dim l2OT As OrderHistory.OrderType = ocoObj.l2OT
		If isLeg Then
				If isLeg1 Then

					' Leg 1 is always labelled as a limit order; leg 2 takes its label from the
					' order's l2OT.
					thisrow.Add(GetLegOrderType(OrderHistory.OrderType.limit) & " - Leg 1")
				ElseIf isLeg2 Then
					thisrow.Add(GetLegOrderType(ocoObj.l2OT) & " - Leg 2")
				End If
			Else
				thisrow.Add(GetOrderType(ocoObj))
			End If

			Dim sPrice As String = "--"
			Dim eventTypeString As String
			Dim oInstr As OrderHistory.FxInstrument
			Dim legValue As OrderHistory.LegType

			eventTypeString = GetEventTypeString(ocoObj)

			' Legs start with a blank event; the leg that filled gets its event text back further
			' down.
			If isLeg Then
				thisrow.Add("--")
			Else
				thisrow.Add(eventTypeString)
			End If

			thisrow.Add(GetLocalOrGMTTime(ocoObj.transTime))
			' The status column of OCO rows always holds "--".
			thisrow.Add(sPrice)
			thisrow.Add(ocoObj.partyID)
			thisrow.Add(ocoObj.submitDate.ToString)
			' Buy or sell comes from the order for leg 1 and from l2BuySell for leg 2.
			If isLeg1 Then
				thisrow.Add((ocoObj.buySell).ToString)
			ElseIf isLeg2 Then
				thisrow.Add((ocoObj.l2BuySell).ToString)
			End If

			oInstr = ocoObj.instr
				thisrow.Add(oInstr.base & "/" & oInstr.term)
				thisrow.Add(oInstr.base)
				thisrow.Add(oInstr.term)
				thisrow.Add(oInstr.tenor)     'reports grouping
				thisrow.Add(ocoObj.amt.ToString)

			' Leg rows start at zero filled and zero available; only the leg that filled has these
			' replaced below.
			If isLeg Then
				thisrow.Add(0.0)
				thisrow.Add(0.0)
			Else
				thisrow.Add(ocoObj.amt - ocoObj.availAmt)
				thisrow.Add(ocoObj.availAmt.ToString)
			End If

			If ocoObj.OS = OrderHistory.OrderStatus.canceled Then
				thisrow.Add(ocoObj.amt.ToString)
			Else
				thisrow.Add("--")
			End If

			If isLeg Then
				If isLeg1 Then
					' A leg 1 limit rate of zero is treated as unset and shown as "--".
					If ocoObj.l1LimitRate <> 0D Then
						thisrow.Add(ocoObj.l1LimitRate.ToString)
					Else
						thisrow.Add("--")
					End If
				End If
				If isLeg2 Then
				If ocoObj.l2LimitRate IsNot Nothing Then
					thisrow.Add(ocoObj.l2LimitRate.ToString)
				Else
					thisrow.Add("--")
				End If
				End If
			Else
				thisrow.Add("--")
			End If

			If ocoObj.OS = OrderHistory.OrderStatus.filled OrElse (ocoObj.OS = OrderHistory.OrderStatus.partiallyFilled) Then
				' Only the leg named by ocoObj.leg gets the fill rate and its amounts. Example:
				' leg = leg2 on a filled order gives the leg 2 row the trade rate and amt minus
				' l2AvailAmt, while the leg 1 row keeps "--" and zeros.
				If ocoObj.leg IsNot Nothing Then
					legValue = ocoObj.leg.Value
					If isLeg1 Then
						If legValue = OrderHistory.LegType.leg1 Then
							thisrow.Add(ocoObj.trd.rate.ToString)
							thisrow(2) = GetEventTypeString(ocoObj)
							thisrow(13) = ocoObj.amt - ocoObj.availAmt
							thisrow(14) = ocoObj.availAmt.ToString
						Else
							thisrow.Add("--")
						End If
					ElseIf isLeg2 Then
						If legValue = OrderHistory.LegType.leg2 Then
							thisrow.Add(ocoObj.trd.rate.ToString)
							thisrow(2) = GetEventTypeString(ocoObj)
							thisrow(13) = ocoObj.amt - (ocoObj.l2AvailAmt)
							thisrow(14) = ocoObj.l2AvailAmt.ToString
						Else
							thisrow.Add("--")
						End If
					End If
				Else
					thisrow.Add("--")
				End If
			Else
				thisrow.Add("--")
			End If

			thisrow.Add(GetExpirationString(ocoObj))

			' Three columns: price side, trigger rate and trigger time, filled only on leg 2 of
			' stop or stop-limit OCOs; the trigger time here is plain ToString, not
			' GetLocalOrGMTTime.
			If isLeg Then
				If isLeg1 Then
				thisrow.Add("--")
					thisrow.Add("--")
					thisrow.Add("--")
				ElseIf isLeg2 Then
				If l2OT = OrderHistory.OrderType.oco_stop OrElse l2OT = OrderHistory.OrderType.oco_stoplimit Then
						thisrow.Add(ocoObj.l2StopSide.ToString)
						If ocoObj.trigRate.HasValue Then
							thisrow.Add(ocoObj.trigRate.ToString)
						Else
							thisrow.Add("--")
						End If
						If ocoObj.trigDate.HasValue Then
							thisrow.Add(ocoObj.trigDate.ToString)
						Else
							thisrow.Add("--")
						End If
					Else
						thisrow.Add("--")
						thisrow.Add("--")
						thisrow.Add("--")
					End If
				End If
			Else
				thisrow.Add("--")
				thisrow.Add("--")
				thisrow.Add("--")
			End If

			' OCO rows always hold "True" in this column.
			thisrow.Add("True")
			thisrow.Add(isLeg)
			' OCO rows add nothing to the running filled total; they only record its current
			' value.
			thisrow.Add(_masterFilledAmt)

			If ocoObj.OS = OrderHistory.OrderStatus.filled _
			OrElse (ocoObj.OS = OrderHistory.OrderStatus.partiallyFilled) _
			OrElse ocoObj.OS = OrderHistory.OrderStatus.canceled Then

				If ocoObj.trd IsNot Nothing Then
					thisrow.Add(ocoObj.trd.id)
				Else
					thisrow.Add("--")
				End If
			Else
				thisrow.Add("--")
			End If
			If ocoObj.posId Is Nothing Then
				thisrow.Add("--")
			Else : thisrow.Add(ocoObj.posId)
			End If

			' Stop rate is shown only on leg 2 when that leg is a stop or stop-limit type.
			If isLeg Then
				If (isLeg1) Then
					thisrow.Add("--")
				ElseIf isLeg2 Then
					If l2OT = OrderHistory.OrderType.oco_stop Then
						thisrow.Add(ocoObj.l2StopRate.ToString)
					ElseIf l2OT = OrderHistory.OrderType.oco_stoplimit Then
						thisrow.Add(ocoObj.l2StopRate.ToString)
					Else
						thisrow.Add("--")
					End If
				Else
					thisrow.Add("--")
				End If
			Else
				thisrow.Add("--")
			End If

			' OCO rows never carry slippage or reference rate.
			thisrow.Add("--") 'slippage
			thisrow.Add("--")

		ordersDt.BeginLoadData()
		ordersDt.LoadDataRow(thisrow.ToArray, True)
		ordersDt.EndLoadData()

	End Sub


#End Region

End Class
