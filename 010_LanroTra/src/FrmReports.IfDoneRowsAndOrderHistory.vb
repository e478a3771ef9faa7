Option Compare Binary
Option Explicit On
Option Strict On


Imports Utilities.CustomCollections
Imports Utilities.DisposablePattern
Imports Utilities
Imports Utilities.OrderHistory
Imports OrderType = Utilities.OrderHistory.OrderType
Imports Microsoft.Reporting.WinForms
Imports DateTimeTools = Utilities.DateTimeUtility

Partial Public Class FrmReports 'RPT_OrderHistory   'LOAD REPORT
  Inherits BaseForm

#Region " Report globals "

#Region "Report additional constants without localization"
#End Region
#Region "Report additional private globals"
#End Region

#End Region

#Region "Private Functions"
#Region "ifDone (ifdOcoObj), ifDone (ifdOcoObj), ifDone one cancels another (ifdocoObj)"

  'IfDone Order
  Private Sub PopulateIfdOrderDataTable(ByVal ifdObj As IfDoneOE, _
                                        ByVal ordersDt As ReportsDataSet.OrdersDataTable, _
                                        ByVal isLeg As Boolean, _
                                        ByVal isLeg1 As Boolean, _
                                        ByVal isLeg2 As Boolean)

    Dim recievedTime As String
    ' Stays "--" throughout and fills the Cancel Time column for every If-Done row.
    Dim receivedTimeVar As String
    Dim fxInstr As FxInstrument
    Dim symbol As String
    ' Only the second leg's order type decides whether the stop side, trigger rate and trigger
    ' date columns get real values.
    Dim l2OrderType As OrderType

    ' Values are positional: LoadDataRow maps array index to column index, so every branch must
    ' add exactly one value per column in table order (30 in all). The fill branch later
    ' overwrites indices 2, 13 and 14 by position.
    Dim IfdData As New Collections.ArrayList
    IfdData.Clear()
    IfdData.Add(ifdObj.ordID)


    l2OrderType = ifdObj.l2OT

    ' Callers pass isLeg True with exactly one of isLeg1 or isLeg2 True; leg 1 is labelled with
    ' l1OT and leg 2 with l2OT.
    If isLeg Then
      If isLeg1 Then
        IfdData.Add(GetLegOrderType(ifdObj.l1OT) & " - Leg 1")
      ElseIf isLeg2 Then
        IfdData.Add(GetLegOrderType(ifdObj.l2OT) & " - Leg 2")
      End If
    Else
      IfdData.Add(GetOrderType(ifdObj))
    End If

    receivedTimeVar = "--"
    ' Despite its name this holds the event-type text, which only the non-leg row shows; leg rows
    ' show "--" unless the fill branch below replaces it.
    recievedTime = GetEventTypeString(ifdObj)

    'Event Type
    If isLeg Then
      IfdData.Add("--")

    Else
      IfdData.Add(recievedTime)
    End If

    'Received Time
    IfdData.Add(GetLocalOrGMTTime(ifdObj.transTime))

    'Cancel Time
    IfdData.Add(receivedTimeVar)

    'Trader Party Id
    IfdData.Add(ifdObj.partyID)

    'Submit Time
    IfdData.Add(ifdObj.submitDate.ToString)

    'Buy Sell
    If isLeg1 Then
      ' Leg 1 takes the order's own side and leg 2 takes l2BuySell.
      IfdData.Add(ifdObj.buySell.ToString)
    ElseIf isLeg2 Then
      IfdData.Add(ifdObj.l2BuySell.ToString)
    End If

    fxInstr = CType(ifdObj.instr, FxInstrument)
    symbol = fxInstr.base & "/" & fxInstr.term
    IfdData.Add(symbol)

    'Base Currency
    IfdData.Add(fxInstr.base)

    'Term Currency
    IfdData.Add(fxInstr.term)

    'Tenor
    IfdData.Add(fxInstr.tenor)

    'Amount
    IfdData.Add(ifdObj.amt.ToString)

    'Cum Filled Amount
    If isLeg Then
      ' Leg rows start with zero filled and zero available; the fill branch below replaces both
      ' when the fill event belongs to this leg.
      IfdData.Add(0.0)
      IfdData.Add(0.0)
    Else
      ' Cum filled is amount minus available; for example amt 1,000,000 with availAmt 400,000
      ' gives 600,000 filled and 400,000 remaining.
      IfdData.Add(ifdObj.amt - ifdObj.availAmt)
      IfdData.Add(ifdObj.availAmt.ToString)
    End If

    'Live Amount
    If ifdObj.OS = OrderStatus.NEW_ORD Then
      IfdData.Add(ifdObj.amt.ToString)

    Else
      IfdData.Add("--")
    End If

    'Limit Rate
    If isLeg Then
      If isLeg1 Then
        If ifdObj.l1LimitRate IsNot Nothing Then
          IfdData.Add(ifdObj.l1LimitRate.ToString)
        Else
          IfdData.Add("--")
        End If
      End If
      If isLeg2 Then
        If ifdObj.l2LimitRate IsNot Nothing Then
          IfdData.Add(ifdObj.l2LimitRate.ToString)
        Else
          IfdData.Add("--")
        End If
      End If
    Else
      IfdData.Add("--")
    End If

    'Last Price, Last Amt, Cum Filled Amt, Live Amt (for Partial Filled status Orders ONLY)
    If ifdObj.OS = OrderStatus.PartiallyFilled OrElse _
       ifdObj.OS = OrderStatus.Filled Then
      ' leg names which leg the fill event hit, so only the matching row gets the trade rate. If
      ' leg is Leg2, the Leg 1 row gets "--" and keeps its zero amounts. This branch reads
      ' trd.rate without a check, so it relies on trd being set whenever leg is set on a filled
      ' event.
      If ifdObj.leg IsNot Nothing Then
        Dim eventLeg As LegType = CType(ifdObj.leg, LegType)
        If isLeg1 Then
          If eventLeg = LegType.Leg1 Then
            IfdData.Add(ifdObj.trd.rate.ToString)
            ' Replaces the "--" placeholder in the Event Type column so the event shows on the leg
            ' that filled, not only on the parent row.
            IfdData(2) = GetEventTypeString(ifdObj)
            IfdData(13) = ifdObj.amt - ifdObj.availAmt
            IfdData(14) = ifdObj.availAmt.ToString
          Else
            IfdData.Add("--")
          End If
        ElseIf isLeg2 Then
          If eventLeg = LegType.Leg2 Then
            IfdData.Add(ifdObj.trd.rate.ToString)
            IfdData(2) = GetEventTypeString(ifdObj)
            ' Leg 2 subtracts l2AvailAmt from the order's amt, so its filled figure is measured
            ' against the same amount as leg 1.
            IfdData(13) = ifdObj.amt - ifdObj.l2AvailAmt
            IfdData(14) = ifdObj.l2AvailAmt.ToString
          Else
            IfdData.Add("--")
          End If
        End If
      Else
        IfdData.Add("--")
      End If
    Else
      IfdData.Add("--")
    End If

    'Expiration
    IfdData.Add(GetExpirationString(ifdObj))

    'Stop Side
    If isLeg Then
      ' Leg 1 never shows stop details here; leg 2 shows them only when its order type is Stop or
      ' StopLimit, and a missing trigger rate or date falls back to "--".
      If isLeg1 Then
        IfdData.Add("--")
        IfdData.Add("--")
        IfdData.Add("--")
      ElseIf isLeg2 Then
        If l2OrderType = OrderType.[Stop] OrElse _
           l2OrderType = OrderType.StopLimit Then
          IfdData.Add(ifdObj.l2StopSide.ToString)
          If ifdObj.trigRate IsNot Nothing Then
            IfdData.Add(ifdObj.trigRate.ToString)
          Else
            IfdData.Add("--")
          End If
          If ifdObj.trigDate IsNot Nothing Then
            IfdData.Add(ifdObj.trigDate.ToString)
          Else
            IfdData.Add("--")
          End If
        Else
          IfdData.Add("--")
          IfdData.Add("--")
          IfdData.Add("--")
        End If
      End If
    Else
      IfdData.Add("--")
      IfdData.Add("--")
      IfdData.Add("--")
    End If

    'If1 Show-Hide First Leg Information
    IfdData.Add("True")

    'If2 Show-Hide Second Leg Information 
    IfdData.Add(isLeg)

    'Total Amount for Cum Amt as 3rd Level parent cell
    IfdData.Add(_masterFilledAmt)

    'Position Event ID

    If ifdObj.OS = OrderStatus.PartiallyFilled OrElse _
       ifdObj.OS = OrderStatus.Filled OrElse _
       ifdObj.OS = OrderStatus.NEW_ORD Then
      ' The trade ID shows only for Working, PartiallyFilled or Filled orders that carry a trade;
      ' every other status gets "--".
      If ifdObj.trd IsNot Nothing Then
        IfdData.Add(ifdObj.trd.id)
      Else
        IfdData.Add("--")
      End If
    Else
      IfdData.Add("--")
    End If

    'Position ID
    If ifdObj.posId IsNot Nothing Then
      IfdData.Add(ifdObj.posId)

    Else
      IfdData.Add("--")
    End If

    'Stop Limit
    If isLeg Then
      If isLeg1 Then
        If ifdObj.l1StopRate IsNot Nothing Then
          IfdData.Add(ifdObj.l1StopRate.ToString)
        Else
          IfdData.Add("--")
        End If
      End If
      If isLeg2 Then
        If ifdObj.l2StopRate IsNot Nothing Then
          IfdData.Add(ifdObj.l2StopRate.ToString)
        Else
          IfdData.Add("--")
        End If
      End If
    Else
      IfdData.Add("--")
    End If

    IfdData.Add("--") 'Msg Type

    IfdData.Add("--") 'Standing Inst Type

    ' BeginLoadData suspends notifications and constraint checks during the load. LoadDataRow with
    ' True accepts the change at once; it updates a row whose primary key matches and otherwise
    ' appends one.
    ordersDt.BeginLoadData()
    ordersDt.LoadDataRow(IfdData.ToArray, True)
    ordersDt.EndLoadData()
  End Sub

  'IfDoneOco Order
  Private Sub PopulateIfdocoOrderDataTable(ByVal ifdOcoObj As IfDoneOcoOE, _
                                           ByVal ordersDt As ReportsDataSet.OrdersDataTable, _
                                           ByVal isLeg As Boolean, _
                                           ByVal isLeg1 As Boolean, _
                                           ByVal isLeg2 As Boolean, _
                                           ByVal isLeg3 As Boolean)

    ' As in the If-Done builder, this holds the event-type text despite its name.
    Dim recievedTime As String
    Dim receivedTimeVar As String
    Dim fxInstr As FxInstrument
    Dim symbol As String
    ' l1OrderType controls the stop columns for leg 1 and ocoL2OrderType controls them for leg 3;
    ' leg 2 never has stop columns.
    Dim l1OrderType As OrderType
    Dim ocoL2OrderType As OrderType


    Dim IfDoneOcoData As New Collections.ArrayList
    IfDoneOcoData.Clear()
    IfDoneOcoData.Add(ifdOcoObj.ordID)

    l1OrderType = ifdOcoObj.l1OT
    ocoL2OrderType = ifdOcoObj.ocoL2OT

    ' Callers set isLeg with exactly one of the three leg flags. Leg 1 is the If-Done order, leg 2
    ' is the first OCO order (always labelled as Limit), and leg 3 is the second OCO order.
    If isLeg Then
      If isLeg1 Then
        IfDoneOcoData.Add(GetLegOrderType(l1OrderType) & " - Leg 1")
      ElseIf isLeg2 Then
        IfDoneOcoData.Add(GetLegOrderType(OrderType.Limit) & " - Leg 2")
      ElseIf isLeg3 Then
        IfDoneOcoData.Add(GetLegOrderType(ifdOcoObj.ocoL2OT) & " - Leg 3")
      End If
    Else
      IfDoneOcoData.Add(GetOrderType(ifdOcoObj))
    End If

    recievedTime = GetEventTypeString(ifdOcoObj)

    'Event Type
    If isLeg Then
      IfDoneOcoData.Add("--")
    Else
      IfDoneOcoData.Add(recievedTime)
    End If

    'Received Time
    IfDoneOcoData.Add(GetLocalOrGMTTime(ifdOcoObj.transTime))

    receivedTimeVar = "--"

    'Cancel Time
    IfDoneOcoData.Add(receivedTimeVar)

    'Trader Party Id
    IfDoneOcoData.Add(ifdOcoObj.partyID)

    'Submit Time
    IfDoneOcoData.Add(ifdOcoObj.submitDate.ToString)

    'Buy Sell
    If isLeg1 Then
      ' Each leg takes its own side field: buySell, ocoL1BuySell or ocoL2BuySell, one per leg.
      IfDoneOcoData.Add(ifdOcoObj.buySell.ToString)
    ElseIf isLeg2 Then
      IfDoneOcoData.Add(ifdOcoObj.ocoL1BuySell.ToString)
    ElseIf isLeg3 Then
      IfDoneOcoData.Add(ifdOcoObj.ocoL2BuySell.ToString)
    End If

    fxInstr = CType(ifdOcoObj.instr, FxInstrument)
    symbol = fxInstr.base & "/" & fxInstr.term
    IfDoneOcoData.Add(symbol)

    'Base Currency
    IfDoneOcoData.Add(fxInstr.base)

    'Term Currency
    IfDoneOcoData.Add(fxInstr.term)

    'Tenor
    IfDoneOcoData.Add(fxInstr.tenor)

    'Amount
    IfDoneOcoData.Add(ifdOcoObj.amt.ToString)

    'Cum Filled Amount
    If isLeg Then
      ' Same positional layout as the If-Done builder; leg rows begin at zero, and the fill branch
      ' overwrites indices 13 and 14 for the leg that filled.
      IfDoneOcoData.Add(0.0)
      IfDoneOcoData.Add(0.0)
    Else
      IfDoneOcoData.Add(ifdOcoObj.amt - ifdOcoObj.availAmt)
      IfDoneOcoData.Add(ifdOcoObj.availAmt.ToString)
    End If

    'Live Amount
    If ifdOcoObj.OS = OrderStatus.NEW_ORD Then
      IfDoneOcoData.Add(ifdOcoObj.amt.ToString)

    Else
      IfDoneOcoData.Add("--")
    End If

    'Limit Rate
    If isLeg Then
      ' Each leg reads its own limit rate, and a missing rate prints "--".
      If isLeg1 Then
        If ifdOcoObj.l1LimitRate IsNot Nothing Then
          IfDoneOcoData.Add(ifdOcoObj.l1LimitRate.ToString)
        Else
          IfDoneOcoData.Add("--")
        End If
      ElseIf isLeg2 Then
        If ifdOcoObj.ocoL1LimitRate IsNot Nothing Then
          IfDoneOcoData.Add(ifdOcoObj.ocoL1LimitRate.ToString)
        Else
          IfDoneOcoData.Add("--")
        End If
      ElseIf isLeg3 Then
        If ifdOcoObj.ocoL2LimitRate IsNot Nothing Then
          IfDoneOcoData.Add(ifdOcoObj.ocoL2LimitRate.ToString)
        Else
          IfDoneOcoData.Add("--")
        End If
      End If
    Else
      IfDoneOcoData.Add("--")
    End If

    'Last Price, Last Amt, Cum Filled Amt, Live Amt (for Partial Filled status Orders ONLY)
    If ifdOcoObj.OS = OrderStatus.PartiallyFilled OrElse _
       ifdOcoObj.OS = OrderStatus.Filled Then
      ' The fill is matched to a row by LegType: Leg1 for the first leg, Leg3OcoFirstLeg for the
      ' second, Leg3OcoSecondLeg for the third. Available amount comes from availAmt,
      ' ocoL1AvailAmt or ocoL2AvailAmt in turn, always subtracted from the order's amt.
      If ifdOcoObj.leg IsNot Nothing Then
        Dim eventLeg As LegType = CType(ifdOcoObj.leg, LegType)
        If isLeg1 Then
          If eventLeg = LegType.Leg1 Then
            IfDoneOcoData.Add(ifdOcoObj.trd.rate.ToString)
            IfDoneOcoData(2) = GetEventTypeString(ifdOcoObj)
            IfDoneOcoData(13) = ifdOcoObj.amt - ifdOcoObj.availAmt
            IfDoneOcoData(14) = ifdOcoObj.availAmt.ToString
          Else
            IfDoneOcoData.Add("--")
          End If
        ElseIf isLeg2 Then
          If eventLeg = LegType.Leg3OcoFirstLeg Then
            IfDoneOcoData.Add(ifdOcoObj.trd.rate.ToString)
            IfDoneOcoData(2) = GetEventTypeString(ifdOcoObj)
            IfDoneOcoData(13) = ifdOcoObj.amt - ifdOcoObj.ocoL1AvailAmt
            IfDoneOcoData(14) = ifdOcoObj.ocoL1AvailAmt.ToString
          Else
            IfDoneOcoData.Add("--")
          End If
        ElseIf isLeg3 Then
          If eventLeg = LegType.Leg3OcoSecondLeg Then
            IfDoneOcoData.Add(ifdOcoObj.trd.rate.ToString)
            IfDoneOcoData(2) = GetEventTypeString(ifdOcoObj)
            IfDoneOcoData(13) = ifdOcoObj.amt - ifdOcoObj.ocoL2AvailAmt
            IfDoneOcoData(14) = ifdOcoObj.ocoL2AvailAmt.ToString
          Else
            IfDoneOcoData.Add("--")
          End If
        End If

      Else
        IfDoneOcoData.Add("--")
      End If
    Else
      IfDoneOcoData.Add("--")
    End If

    'Expiration
    IfDoneOcoData.Add(GetExpirationString(ifdOcoObj))

    'Stop Side
    If isLeg Then
      ' Stop side, trigger rate and trigger date are filled only for a Stop or StopLimit leg 1 or
      ' leg 3. Unlike the If-Done builder, trigRate and trigDate are converted without a Nothing
      ' check here.
      If isLeg1 Then
        If l1OrderType = OrderType.[Stop] OrElse _
           l1OrderType = OrderType.StopLimit Then
          IfDoneOcoData.Add(ifdOcoObj.l1StopSide.ToString)
          IfDoneOcoData.Add(ifdOcoObj.trigRate.ToString)
          IfDoneOcoData.Add(ifdOcoObj.trigDate.ToString)
        Else
          IfDoneOcoData.Add("--")
          IfDoneOcoData.Add("--")
          IfDoneOcoData.Add("--")
        End If
      ElseIf isLeg2 Then
        IfDoneOcoData.Add("--")
        IfDoneOcoData.Add("--")
        IfDoneOcoData.Add("--")
      ElseIf isLeg3 Then
        If ocoL2OrderType = OrderType.[Stop] OrElse _
           ocoL2OrderType = OrderType.StopLimit Then
          IfDoneOcoData.Add(ifdOcoObj.ocoL2StopSide.ToString)
          IfDoneOcoData.Add(ifdOcoObj.trigRate.ToString)
          IfDoneOcoData.Add(ifdOcoObj.trigDate.ToString)
        Else
          IfDoneOcoData.Add("--")
          IfDoneOcoData.Add("--")
          IfDoneOcoData.Add("--")
        End If
      End If
    Else
      IfDoneOcoData.Add("--")
      IfDoneOcoData.Add("--")
      IfDoneOcoData.Add("--")
    End If

    'If1 Show-Hide First Leg Information
    IfDoneOcoData.Add("True")

    'If2 Show-Hide Second Leg Information 
    IfDoneOcoData.Add(isLeg)

    'Total Amount for Cum Amt as 3rd Level parent cell
    IfDoneOcoData.Add(_masterFilledAmt)

    'Position Event ID
    If ifdOcoObj.OS = OrderStatus.PartiallyFilled OrElse _
       ifdOcoObj.OS = OrderStatus.Filled OrElse _
       ifdOcoObj.OS = OrderStatus.NEW_ORD Then
      If ifdOcoObj.trd IsNot Nothing Then
        IfDoneOcoData.Add(ifdOcoObj.trd.id)
      Else
        IfDoneOcoData.Add("--")
      End If
    Else
      IfDoneOcoData.Add("--")
    End If

    'Position ID
    If ifdOcoObj.posId IsNot Nothing Then
      IfDoneOcoData.Add(ifdOcoObj.posId)

    Else
      IfDoneOcoData.Add("--")
    End If

    'Stop Limit
    If isLeg Then
      ' The stop rate comes from l1StopRate for leg 1 and ocoL2StopRate for leg 3; leg 2 always
      ' shows "--".
      If isLeg1 Then
        If ifdOcoObj.l1StopRate IsNot Nothing Then
          IfDoneOcoData.Add(ifdOcoObj.l1StopRate.ToString)
        Else
          IfDoneOcoData.Add("--")
        End If
      ElseIf isLeg2 Then
        IfDoneOcoData.Add("--")
      ElseIf isLeg3 Then
        If ifdOcoObj.ocoL2StopRate IsNot Nothing Then
          IfDoneOcoData.Add(ifdOcoObj.ocoL2StopRate.ToString)
        Else
          IfDoneOcoData.Add("--")
        End If
      End If
    Else
      IfDoneOcoData.Add("--")
    End If

    IfDoneOcoData.Add("--") 'Msg Type

    IfDoneOcoData.Add("--") 'Standing Inst Type

    ordersDt.BeginLoadData()
    ordersDt.LoadDataRow(IfDoneOcoData.ToArray, True)
    ordersDt.EndLoadData()
  End Sub

#End Region

#End Region 'Private Functions

#Region "Public Functions"

  Public Sub PrepareOrderHistoryReport(ByRef ohr As ordersHistoryResponse)
    ' The checks run in order and the first true one wins, so the generic DBCS template is
    ' preferred over the CHT and CHS variants.
    If IsDbcs() Then
      ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_ORDERHISTORYREPORT_DBCS
    ElseIf isCHTDbcs() Then
      ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_ORDERHISTORYREPORT_CHTDBCS
    ElseIf isCHSDbcs() Then
      ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_ORDERHISTORYREPORT_CHSDBCS
    Else
      ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_ORDERHISTORYREPORT
    End If

    _masterFilledAmt = 0

    Dim rptInfo As String
    Dim ordersDt As ReportsDataSet.OrdersDataTable = _reportsDataSet.Orders
    ' Clearing first stops rows from a previous call from building up when the report is prepared
    ' again.
    ordersDt.Clear()

    If ohr Is Nothing Then
      EnableSave(True)
      Return
    End If

    ' On a server error the reason shows at 0 percent and Save is re-enabled. The method returns
    ' with the orders table already cleared and the viewer not refreshed.
    If ohr IsNot Nothing AndAlso TypeOf ohr.Item Is ordersHistoryResponseError Then
      SetProgressBarStatus(CType(ohr.Item, ordersHistoryResponseError).reason, 0)
      EnableSave(True)
      Return
    End If

    Dim ohrSuccess As ordersHistoryResponseSuccess = CType(ohr.Item, ordersHistoryResponseSuccess)
    Dim rptInfoDt As ReportsDataSet.OrderHistoryRptInfoDataTableDataTable

    ' A response with no orders still produces a report holding only the header information.
    If ohrSuccess.orders IsNot Nothing Then
      For Each orderEvent As AOrderEvent In ohrSuccess.orders
        _masterFilledAmt = 0
        ' The parent row is written before its leg rows, so in table order each order's legs
        ' directly follow it.
        PopulateOrderDataTable(orderEvent, ordersDt, False, "")

        ' IfDoneOcoOE is tested before IfDoneOE, so an event matching both types gets three leg
        ' rows rather than two. Plain orders get only the parent row.
        If TypeOf orderEvent Is OcoOE Then
          Dim ocoObj As OcoOE = CType(orderEvent, OcoOE)
          PopulateOcoOrderDataTable(ocoObj, ordersDt, True, True, False)
          PopulateOcoOrderDataTable(ocoObj, ordersDt, True, False, True)
        ElseIf TypeOf orderEvent Is IfDoneOcoOE Then
          Dim ifdOcoObj As IfDoneOcoOE = CType(orderEvent, IfDoneOcoOE)
          PopulateIfdocoOrderDataTable(ifdOcoObj, ordersDt, True, True, False, False)
          PopulateIfdocoOrderDataTable(ifdOcoObj, ordersDt, True, False, True, False)
          PopulateIfdocoOrderDataTable(ifdOcoObj, ordersDt, True, False, False, True)
        ElseIf TypeOf orderEvent Is IfDoneOE Then
          Dim ifdObj As IfDoneOE = CType(orderEvent, IfDoneOE)
          PopulateIfdOrderDataTable(ifdObj, ordersDt, True, True, False)
          PopulateIfdOrderDataTable(ifdObj, ordersDt, True, False, True)
        End If
      Next
    End If

    rptInfoDt = _reportsDataSet.OrderHistoryRptInfoDataTable
    rptInfoDt.Clear()

    ' The header line is built from localized resource words around the two short dates, and the
    ' report title goes in the same row.
    rptInfo = My.Resources.Resources.reportfrom & " " & _reportBeginDate.ToShortDateString & " " & _
              My.Resources.Resources.totext & " " & _reportEndDate.ToShortDateString
    rptInfoDt.AddOrderHistoryRptInfoDataTableRow(rptInfo, My.Resources.Resources.orderhistoryreport)

    ' The report is localized before the data sources are attached and the report is refreshed.
    Me.LocalizeReport(ReportViewer1.LocalReport)

    ' Clearing first keeps a second call from adding duplicate sources. The source names must
    ' match the dataset names used inside the rdlc templates, or the report cannot find its data.
    ReportViewer1.LocalReport.DataSources.Clear()
    ReportViewer1.LocalReport.DataSources.Add(New ReportDataSource("ReportsDataSet_OrderHistoryRptInfoDataTable", CObj(rptInfoDt)))
    ReportViewer1.LocalReport.DataSources.Add(New ReportDataSource("ReportsDataSet_Orders", CObj(ordersDt)))

    RequestFormEnabled(True)
    ' Progress reaches 80 percent before the refresh, and 100 percent only after RefreshReport
    ' returns and Save is re-enabled.
    SetProgressBarStatus(_prepRptStatMsg, 80)
    ReportViewer1.RefreshReport()
    EnableSave(True)
    SetProgressBarStatus(My.Resources.Resources.finished, 100)
  End Sub

#End Region 'Public Functions

End Class
