Imports Utilities.OrderHistory
Imports Foundation
Imports System
Imports System.Web.Services
''' <summary>
''' Wraps six generated SOAP service proxies behind one lazily created singleton and Shared members,
''' so callers never hold an instance. Each Request or w-prefixed method checks the Shared Mode: in
''' synchronous mode it blocks and fills the ByRef result, and in asynchronous mode it starts the
''' proxy's Async call and returns at once. The answer then comes back through the proxy's Completed
''' event to a private handler, which re-raises it as a Shared event. The private constructor wires
''' those handlers, so ServerUrl and wSessionValue should be set before any request; both push their
''' value into every binding.
''' </summary>
Public Class RetailWrapper

  ' private
  Private Shared _singletonWrapper As RetailWrapper
  ''' <summary>
  ''' Holds only the last value given to ServerUrl; the bindings keep their own full URLs, built
  ''' from it when it is set.
  ''' </summary>
  Private Shared _url As String

  ''' <summary>
  ''' Each proxy is created once, with the singleton, and reused for every call; its URL, session
  ''' and proxy settings are filled in later by the Shared setters below.
  ''' </summary>
  Private _TradesBinding As New UserInformationService.TradesBinding
  Private _AuthenticationBinding As New UserInformationService.AuthenticationBinding
  Private _UserInformationBinding As New UserInformationService.UserInformationBinding
  Private _ClientRetailBinding As New UserInformationService.ClientRetailBinding
  Private _OrdersHistoryBinding As New Utilities.OrderHistory.OrdersHistoryBinding
  Private _hubBinding As New UserInformationService.HubRetailBinding

  Private Shared _BalanceInformationQueue As New ArrayList
  Private Shared _TradeSummaryQueue As New ArrayList

  ''' <summary>
  ''' Shared counter passed as the userState of asynchronous calls; a proxy refuses a second
  ''' simultaneous asynchronous call that reuses a pending state object, so each request takes the
  ''' next number.
  ''' </summary>
  Private Shared userstate As Integer

  Public Delegate Sub delBalanceInformationCompleted(ByVal bir As BalanceInformation, ByVal initalize As Boolean)
  Public Delegate Sub delLoginCompleted(ByVal lc As UserInformationService.LoginCompletedEventArgs)
  Public Delegate Sub delSecurityInformationCompleted(ByVal si As UserInformationService.SecurityInformationCompletedEventArgs)

#Region "trade summary"
  Public Delegate Sub delTradeSummaryCompleted(ByVal bir As UserInformationService.TradeSummaryCompletedEventArgs)
  ''' <summary>
  ''' The events are Shared so callers can subscribe without the instance; the private handler
  ''' forwards the proxy's event args unchanged, so subscribers must check Error and Cancelled
  ''' before reading Result, which throws if the call failed.
  ''' </summary>
  Public Shared Event wTradeSummaryCompletedEvent As delTradeSummaryCompleted
  Private Sub OnTradeSummaryCompleted(ByVal sender As Object, ByVal e As UserInformationService.TradeSummaryCompletedEventArgs)
    RaiseEvent wTradeSummaryCompletedEvent(e)
  End Sub

  Public Delegate Sub delTradeSummaryFollowNyCompleted(ByVal bir As UserInformationService.TradeSummaryFollowNyCompletedEventArgs)
  ''' <summary>
  ''' Follow-NY summaries arrive on this separate event, never on wTradeSummaryCompletedEvent, so a
  ''' caller using RequestFollowNYTradeSummary must subscribe here.
  ''' </summary>
  Public Shared Event wTradeSummaryFollowNyCompletedEvent As delTradeSummaryFollowNyCompleted
  Private Sub OnTradeSummaryFollowNyCompleted(ByVal sender As Object, ByVal e As UserInformationService.TradeSummaryFollowNyCompletedEventArgs)
    RaiseEvent wTradeSummaryFollowNyCompletedEvent(e)
  End Sub
#End Region

#Region "Books And Records"
  Public Shared Event wBRJournalCompletedEvent As wBRJournalCompletedEventEventHandler
  Public Delegate Sub wBRJournalCompletedEventEventHandler(ByVal br As UserInformationService.BRJournalCompletedEventArgs)
  Private Sub OnBRJournalCompleted(ByVal sender As Object, ByVal e As UserInformationService.BRJournalCompletedEventArgs)
    RaiseEvent wBRJournalCompletedEvent(e)
  End Sub
#End Region

#Region "login"
  Public Shared Event wLoginEvent As wLoginEventEventHandler
  Public Delegate Sub wLoginEventEventHandler(ByVal lc As UserInformationService.LoginCompletedEventArgs)
  Private Sub OnLoginCompleted(ByVal sender As Object, ByVal e As UserInformationService.LoginCompletedEventArgs)
    RaiseEvent wLoginEvent(e)
  End Sub

#End Region

#Region "security Information"
  Public Delegate Sub wSecurityInformationCompletedEventHandler(ByVal si As UserInformationService.SecurityInformationCompletedEventArgs)
  Public Shared Event wSecurityInformationCompleted As wSecurityInformationCompletedEventHandler

  Private Sub OnSecurityInformationCompleted(ByVal sender As Object, ByVal e As UserInformationService.SecurityInformationCompletedEventArgs)
    RaiseEvent wSecurityInformationCompleted(e)
  End Sub
#End Region


#Region "Account Details"

  Public Delegate Sub delAccountDetailsCompleted(ByVal ad As UserInformationService.AccountDetailsCompletedEventArgs)
  Public Shared Event wAccountDetailsCompleted As delAccountDetailsCompleted
  Private Sub OnAccountDetailsCompleted(ByVal sender As Object, ByVal e As UserInformationService.AccountDetailsCompletedEventArgs)
    RaiseEvent wAccountDetailsCompleted(e)
  End Sub
#End Region

#Region "Retail Accounts"

  Public Delegate Sub delRetailAccountsCompleted(ByVal ad As UserInformationService.RetailAccountsCompletedEventArgs)
  Public Shared Event wRetailAccountsCompletedEvent As delRetailAccountsCompleted
  Private Sub OnRetailAccountsCompleted(ByVal sender As Object, ByVal e As UserInformationService.RetailAccountsCompletedEventArgs)
    RaiseEvent wRetailAccountsCompletedEvent(e)
  End Sub
#End Region

#Region "Hub Information"

  Public Delegate Sub delHubInformationCompleted(ByVal hi As UserInformationService.HubInformationCompletedEventArgs)
  Public Shared Event wHubInformationCompleted As delHubInformationCompleted
  Private Sub OnHubInformationCompleted(ByVal sender As Object, ByVal e As UserInformationService.HubInformationCompletedEventArgs)
    RaiseEvent wHubInformationCompleted(e)
  End Sub
#End Region


#Region "logout"
  Public Shared Event wLogoutEvent As wLogoutEventEventHandler
  ''' <summary>
  ''' Subscribers receive no arguments, so the logout result and any error in the completion args
  ''' are not passed on.
  ''' </summary>
  Public Delegate Sub wLogoutEventEventHandler()
  Private Sub OnLogoutCompleted(ByVal sender As Object, ByVal e As UserInformationService.LogoutCompletedEventArgs)
    RaiseEvent wLogoutEvent()
  End Sub
#End Region

#Region "Conversion Rate"

  Public Shared Event wConversionRateEvent As wConversionRateEventEventHandler
  Public Delegate Sub wConversionRateEventEventHandler(ByVal e As UserInformationService.GetConversionRatesCompletedEventArgs)
  Private Sub OnConversionRateCompleted(ByVal sender As Object, ByVal e As UserInformationService.GetConversionRatesCompletedEventArgs)
    RaiseEvent wConversionRateEvent(e)
  End Sub
#End Region

#Region "Change Password"
  Public Delegate Sub delChangePasswordCompleted(ByVal cp As UserInformationService.ChangePasswordCompletedEventArgs)
  Public Shared Event wChangePasswordCompletedEvent As delChangePasswordCompleted
  Private Sub OnChangePasswordCompleted(ByVal sender As Object, ByVal e As UserInformationService.ChangePasswordCompletedEventArgs)
    RaiseEvent wChangePasswordCompletedEvent(e)
  End Sub
#End Region

#Region "Account Equity Report"
  Public Delegate Sub delAccountEquityReportCompleted(ByVal er As UserInformationService.AccountEquityReportCompletedEventArgs)
  Public Shared Event wAccountEquityReportCompleted As delAccountEquityReportCompleted
  Private Sub OnAccountEquityReportCompleted(ByVal sender As Object, ByVal e As UserInformationService.AccountEquityReportCompletedEventArgs)
    RaiseEvent wAccountEquityReportCompleted(e)
  End Sub
#End Region

#Region "Orders History"
  Public Delegate Sub delOrdersHistoryCompleted(ByVal er As OrdersHistoryCompletedEventArgs)
  Public Shared Event wOrdersHistoryCompletedEvent As delOrdersHistoryCompleted
  Private Sub OnOrdersHistoryCompleted(ByVal sender As Object, ByVal e As OrdersHistoryCompletedEventArgs)
    RaiseEvent wOrdersHistoryCompletedEvent(e)
  End Sub
#End Region

#Region "Commission"
  Public Shared Event wTradeCommissionCompletedEvent As wTradeCommissionCompletedEventEventHandler
  Public Delegate Sub wTradeCommissionCompletedEventEventHandler(ByVal c As UserInformationService.TradeCommissionCompletedEventArgs)
  Public Shared Event wMMTradeCommissionCompletedEvent As wMMTradeCommissionCompletedEventEventHandler
  Public Delegate Sub wMMTradeCommissionCompletedEventEventHandler(ByVal c As UserInformationService.MmTradeCommissionCompletedEventArgs)

  Private Sub OnTradeCommissionCompleted(ByVal sender As Object, ByVal c As UserInformationService.TradeCommissionCompletedEventArgs)
    RaiseEvent wTradeCommissionCompletedEvent(c)
  End Sub

  Private Sub OnMMTradeCommissionCompleted(ByVal sender As Object, ByVal c As UserInformationService.MmTradeCommissionCompletedEventArgs)
    RaiseEvent wMMTradeCommissionCompletedEvent(c)
  End Sub

  ''' <summary>
  ''' Same pattern as the other Request methods: in asynchronous mode result is left untouched and
  ''' the answer arrives on wGetHubMinAmountsEvent; in synchronous mode the call blocks and fills
  ''' result. Any exception is logged and swallowed, so a failed synchronous call leaves result as
  ''' it was, Nothing if the caller passed Nothing.
  ''' </summary>
  Public Shared Sub RequestHubMinimumTradeAmount(ByVal hmar As UserInformationService.getHubMinAmountsRequest, Optional ByRef result As UserInformationService.getHubMinAmountsResponse = Nothing)
    Try
      ' Taking a fresh number before the call keeps two overlapping asynchronous requests from
      ' sharing a state object.
      userstate = userstate + 1
      If _mode = mode_t.ASynchronous Then
        GetInstance()._ClientRetailBinding.GetHubMinAmountsAsync(hmar, userstate)
      Else
        result = GetInstance()._ClientRetailBinding.GetHubMinAmounts(hmar)
      End If
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "retailWrapper/RequestHubMinimumTradeAmount: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
  End Sub

  ''' <summary>
  ''' Asynchronous answers arrive on wAccountEquityReportCompleted; failures are logged, not thrown.
  ''' </summary>
  Public Shared Sub RequestAccountEquityReport(ByVal req As UserInformationService.accountEquityReportRequest, Optional ByRef result As UserInformationService.accountEquityReportResponse = Nothing)
    Try
      userstate = userstate + 1
      If _mode = mode_t.ASynchronous Then
        GetInstance()._ClientRetailBinding.AccountEquityReportAsync(req, userstate)
      Else
        result = GetInstance()._ClientRetailBinding.AccountEquityReport(req)
      End If
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "retailWrapper/RequestAccountEquityReport: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
  End Sub

  ''' <summary>
  ''' Asynchronous answers arrive on wGMTEndOfDayCompletedEvent, whose handler sits in the Set User
  ''' Details region.
  ''' </summary>
  Public Shared Sub RequestGMTEndOfDay(ByVal req As UserInformationService.getGMTEndOfDayRequest, Optional ByRef result As UserInformationService.getGMTEndOfDayResponse = Nothing)
    Try
      userstate = userstate + 1
      If _mode = mode_t.ASynchronous Then
        GetInstance()._ClientRetailBinding.GetGMTEndOfDayAsync(req, userstate)
      Else
        result = GetInstance()._ClientRetailBinding.GetGMTEndOfDay(req)
      End If
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "retailWrapper/RequestAccountEquityReport: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
  End Sub

#Region "Conversion Rate "
  ''' <summary>
  ''' A request goes out only in asynchronous mode; there is no synchronous branch and no result
  ''' parameter, and the answer arrives on wConversionRateEvent.
  ''' </summary>
  Public Shared Sub wMakeConversionRateRequest(ByVal cr As UserInformationService.getConversionRatesRequest)
    Try
      If _mode = mode_t.ASynchronous Then
        GetInstance()._hubBinding.GetConversionRatesAsync(cr)
      End If
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "retailWrapper/wMakeConversionRateRequest: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
  End Sub
#End Region

#Region "Set User Details"
  Public Shared Event wSetUserDetailsCompletedEvent As wSetUserDetailsCompletedEventEventHandler
  Public Delegate Sub wSetUserDetailsCompletedEventEventHandler(ByVal ud As UserInformationService.SetUserDetailsCompletedEventArgs)
  Private Sub OnSetUserDetailsCompleted(ByVal sender As Object, ByVal e As UserInformationService.SetUserDetailsCompletedEventArgs)
    RaiseEvent wSetUserDetailsCompletedEvent(e)
  End Sub

  Public Shared Event wGMTEndOfDayCompletedEvent As wGMTEndOfDayCompletedEventEventHandler
  Public Delegate Sub wGMTEndOfDayCompletedEventEventHandler(ByVal g As UserInformationService.GetGMTEndOfDayCompletedEventArgs)
  Private Sub OnGMTEndOfDayCompleted(ByVal sender As Object, ByVal g As UserInformationService.GetGMTEndOfDayCompletedEventArgs)
    RaiseEvent wGMTEndOfDayCompletedEvent(g)
  End Sub

  Public Shared Event wGetHubMinAmountsEvent As wGetHubMinAmountsEventEventHandler
  Public Delegate Sub wGetHubMinAmountsEventEventHandler(ByVal g As UserInformationService.GetHubMinAmountsCompletedEventArgs)
  Private Sub OnGetHubMinAmountsCompleted(ByVal sender As Object, ByVal g As UserInformationService.GetHubMinAmountsCompletedEventArgs)
    RaiseEvent wGetHubMinAmountsEvent(g)
  End Sub

  ''' <summary>
  ''' Asynchronous answers arrive on wSetUserDetailsCompletedEvent; exceptions are logged and
  ''' swallowed like the other Request methods.
  ''' </summary>
  Public Shared Sub SetUserDetails(ByVal ud As UserInformationService.setUserDetailsRequest, Optional ByRef result As UserInformationService.setUserDetailsResponse = Nothing)
    Try
      userstate = userstate + 1
      If _mode = mode_t.ASynchronous Then
        GetInstance()._ClientRetailBinding.SetUserDetailsAsync(ud, userstate)
      Else
        result = GetInstance()._ClientRetailBinding.SetUserDetails(ud)
      End If
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "retailWrapper/RequestAccountEquityReport: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
  End Sub
#End Region

  ''' <summary>
  ''' Plain commissions use the trades binding and answer on wTradeCommissionCompletedEvent.
  ''' </summary>
  Public Shared Sub RequestCommisions(ByVal commReq As UserInformationService.tradeCommissionRequest, Optional ByRef result As UserInformationService.tradeCommissionResponse = Nothing)
    Try
      userstate = userstate + 1
      If _mode = mode_t.ASynchronous Then
        GetInstance()._TradesBinding.TradeCommissionAsync(commReq, userstate)
      Else
        result = GetInstance()._TradesBinding.TradeCommission(commReq)
      End If
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "retailWrapper/requestCommissions: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
  End Sub

  ''' <summary>
  ''' The MM variant goes to the same trades binding but answers on the separate
  ''' wMMTradeCommissionCompletedEvent.
  ''' </summary>
  Public Shared Sub RequestMMCommisions(ByVal commReq As UserInformationService.mmTradeCommissionRequest, Optional ByRef result As UserInformationService.tradeCommissionResponse = Nothing)
    Try
      userstate = userstate + 1
      If _mode = mode_t.ASynchronous Then
        GetInstance()._TradesBinding.MmTradeCommissionAsync(commReq, userstate)
      Else
        result = GetInstance()._TradesBinding.MmTradeCommission(commReq)
      End If
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "retailWrapper/requestCommissions: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
  End Sub

#End Region

#Region "Books And Records"

  ''' <summary>
  ''' The branch tests Synchronous first, unlike most methods, but with only two modes the outcome
  ''' is the same; asynchronous answers arrive on wBRJournalCompletedEvent.
  ''' </summary>
  Public Shared Sub RequestBooksAndRecordsSummary(ByVal req As UserInformationService.brJournalRequest, Optional ByRef result As UserInformationService.brJournalResponse = Nothing)
    Try
      userstate = userstate + 1

      If _mode = mode_t.Synchronous Then
        result = GetInstance()._ClientRetailBinding.BRJournal(req)
      Else
        GetInstance()._ClientRetailBinding.BRJournalAsync(req, userstate)
      End If
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "retailWrapper/requestBooksAndRecordsSummary: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try

  End Sub

#End Region


  ''' <summary>
  ''' One Shared mode governs every call from every caller, and it starts asynchronous, so a caller
  ''' that needs a filled result must set Mode to Synchronous first.
  ''' </summary>
  Shared _mode As mode_t = mode_t.ASynchronous

#Region "trade summary"
  ''' <summary>
  ''' Asynchronous answers arrive on wTradeSummaryCompletedEvent; in synchronous mode the call
  ''' blocks on the trades binding.
  ''' </summary>
  Public Shared Sub RequestTradeSummary(ByVal tradeSummaryRequest As UserInformationService.tradeSummaryRequest, Optional ByRef result As UserInformationService.tradeSummaryResponse = Nothing)
    Try
      userstate = userstate + 1

      If _mode = mode_t.Synchronous Then
        result = GetInstance()._TradesBinding.TradeSummary(tradeSummaryRequest)
      Else
        GetInstance()._TradesBinding.TradeSummaryAsync(tradeSummaryRequest, userstate)
      End If
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "RetaiWrapper/RequestTradeSummary: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
  End Sub
  ''' <summary>
  ''' Takes the ordinary trade summary request type but sends a follow-NY request to a different
  ''' operation, and its asynchronous answer arrives on wTradeSummaryFollowNyCompletedEvent.
  ''' </summary>
  Public Shared Sub RequestFollowNYTradeSummary(ByVal tradeSummaryRequest As UserInformationService.tradeSummaryRequest, Optional ByRef result As UserInformationService.tradeSummaryResponse = Nothing)
    Try

      ' Only the filter is copied into the new follow-NY request; any other field set on
      ' tradeSummaryRequest is not sent.
      Dim trequest As New UserInformationService.tradeSummaryFollowNyRequest
      trequest.filter = tradeSummaryRequest.filter
      If _mode = mode_t.Synchronous Then
        result = GetInstance()._TradesBinding.TradeSummaryFollowNy(trequest)

      Else
        GetInstance()._TradesBinding.TradeSummaryFollowNyAsync(trequest)
      End If
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "RetaiWrapper/RequestTradeSummary: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
  End Sub
#End Region

#Region "Orders History"

  ''' <summary>
  ''' Asynchronous answers arrive on wOrdersHistoryCompletedEvent; after the request is sent, the
  ''' period is logged as a report request.
  ''' </summary>
  Public Shared Sub RequestOrdersHistory(ByVal ohr As OrderHistory.ordersHistoryRequest, Optional ByRef result As OrderHistory.ordersHistoryResponse = Nothing)
    Try
      userstate = userstate + 1

      If _mode = mode_t.Synchronous Then
        result = GetInstance()._OrdersHistoryBinding.OrdersHistory(ohr)


      Else
        GetInstance()._OrdersHistoryBinding.OrdersHistoryAsync(ohr, userstate)
      End If
      ' Logging runs after the request has gone out, so a missing dtPeriod throws here, is caught
      ' and logged, and the request itself is not undone.
      Dim sb As New System.Text.StringBuilder
      sb.Append("Begin Date: ")
      sb.Append(ohr.dtPeriod.begin.ToString())
      sb.Append(" End Date: ")
      sb.Append(ohr.dtPeriod.end.ToString())
      logger.AddLine(logger.MessageType.REPORTS_REQUEST, "Request: RequestOrdersHistory(" & sb.ToString() & ")")
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "RetaiWrapper/RequestOrdersHistory: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
  End Sub
#End Region


  ''' <summary>
  ''' Creates the instance on first use and returns it afterwards; every Shared member goes through
  ''' here, so the constructor's event wiring is always in place before the first call.
  ''' </summary>
  Public Shared Function GetInstance() As RetailWrapper
    Try
      If _singletonWrapper Is Nothing Then
        ' If construction throws, the error is logged and Nothing is returned, and the caller's
        ' member access then fails.
        _singletonWrapper = New RetailWrapper()
      End If
    Catch ex As Exception
      logger.AddLine(logger.MessageType.DATASERVICE_REQUEST_TRADE_SUMMARY, "RetailWrapper/GetInstance: " & ex.Message & vbCrLf & ex.StackTrace)
    End Try
    Return _singletonWrapper
  End Function

  ''' <summary>
  ''' Wiring each proxy's Completed event to its forwarding handler is what makes the Shared events
  ''' fire; a new asynchronous operation added to a binding raises nothing to callers until it is
  ''' hooked here too.
  ''' </summary>
  Private Sub New()

    AddHandler _UserInformationBinding.SecurityInformationCompleted, AddressOf OnSecurityInformationCompleted
    AddHandler _UserInformationBinding.HubInformationCompleted, AddressOf OnHubInformationCompleted

    AddHandler _ClientRetailBinding.AccountDetailsCompleted, AddressOf OnAccountDetailsCompleted
    AddHandler _ClientRetailBinding.BRJournalCompleted, AddressOf OnBRJournalCompleted
    AddHandler _ClientRetailBinding.RetailAccountsCompleted, AddressOf OnRetailAccountsCompleted
    AddHandler _ClientRetailBinding.AccountEquityReportCompleted, AddressOf OnAccountEquityReportCompleted
    AddHandler _ClientRetailBinding.SetUserDetailsCompleted, AddressOf OnSetUserDetailsCompleted
    AddHandler _ClientRetailBinding.GetGMTEndOfDayCompleted, AddressOf OnGMTEndOfDayCompleted
    AddHandler _ClientRetailBinding.GetHubMinAmountsCompleted, AddressOf OnGetHubMinAmountsCompleted

    AddHandler _OrdersHistoryBinding.OrdersHistoryCompleted, AddressOf OnOrdersHistoryCompleted

    AddHandler _TradesBinding.TradeSummaryCompleted, AddressOf OnTradeSummaryCompleted
    AddHandler _TradesBinding.TradeSummaryFollowNyCompleted, AddressOf OnTradeSummaryFollowNyCompleted
    AddHandler _TradesBinding.MmTradeCommissionCompleted, AddressOf OnMMTradeCommissionCompleted
    AddHandler _TradesBinding.TradeCommissionCompleted, AddressOf OnTradeCommissionCompleted

    AddHandler _AuthenticationBinding.LoginCompleted, AddressOf OnLoginCompleted
    AddHandler _AuthenticationBinding.LogoutCompleted, AddressOf OnLogoutCompleted
    AddHandler _AuthenticationBinding.ChangePasswordCompleted, AddressOf OnChangePasswordCompleted
    AddHandler _hubBinding.GetConversionRatesCompleted, AddressOf OnConversionRateCompleted

  End Sub
  ''' <summary>
  ''' Selects whether the wrapper's methods block for a ByRef result or return at once and report
  ''' through events.
  ''' </summary>
  Public Enum mode_t
    Synchronous
    ASynchronous
    Live = ASynchronous
    Simulation = Synchronous
  End Enum
  ''' <summary>
  ''' One WebProxy with the given credentials is built and the same object is assigned to each
  ''' binding listed below.
  ''' </summary>
  Public Shared Sub SetProxy(ByVal server As String, ByVal username As String, ByVal password As String)
    Dim np As Net.IWebProxy = New Net.WebProxy(server)
    np.Credentials = New Net.NetworkCredential(username, password)
    GetInstance()._AuthenticationBinding.Proxy = np
    GetInstance()._ClientRetailBinding.Proxy = np
    GetInstance()._TradesBinding.Proxy = np
    GetInstance()._UserInformationBinding.Proxy = np
    GetInstance()._OrdersHistoryBinding.Proxy = np
    GetInstance()._hubBinding.Proxy = np

  End Sub
  ''' <summary>
  ''' Clears the Proxy setting on the same bindings that SetProxy sets.
  ''' </summary>
  Public Shared Sub RemoveProxy()
    GetInstance()._AuthenticationBinding.Proxy = Nothing
    GetInstance()._ClientRetailBinding.Proxy = Nothing
    GetInstance()._TradesBinding.Proxy = Nothing
    GetInstance()._UserInformationBinding.Proxy = Nothing
    GetInstance()._OrdersHistoryBinding.Proxy = Nothing
    GetInstance()._hubBinding.Proxy = Nothing

  End Sub
  ''' <summary>
  ''' Changing Mode affects every later call, including calls made by other parts of the program.
  ''' </summary>
  Public Shared Property Mode() As mode_t
    Get
      Return _mode
    End Get
    Set(ByVal value As mode_t)
      _mode = value
    End Set
  End Property


  ''' <summary>
  ''' Unlike the Request methods, this has no Try, so a synchronous login failure or an error
  ''' starting the asynchronous call reaches the caller; the asynchronous answer arrives on
  ''' wLoginEvent.
  ''' </summary>
  Public Shared Sub wLogin(ByVal t_loginRequest As UserInformationService.loginRequest, Optional ByRef result As UserInformationService.loginResponse = Nothing)
    userstate = userstate + 1
    If _mode = mode_t.ASynchronous Then
      GetInstance()._AuthenticationBinding.LoginAsync(t_loginRequest, userstate)
    Else
      result = GetInstance()._AuthenticationBinding.Login(t_loginRequest)
    End If
  End Sub

#Region "Accounts And Hub Info"
  ''' <summary>
  ''' No Try here either, so exceptions propagate to the caller; asynchronous answers arrive on
  ''' wRetailAccountsCompletedEvent.
  ''' </summary>
  Public Shared Sub wretailAccountsRequest(ByVal acctReq As UserInformationService.retailAccountsRequest, Optional ByRef result As UserInformationService.retailAccountsResponseAccount() = Nothing)
    userstate = userstate + 1
    If _mode = mode_t.ASynchronous Then
      GetInstance()._ClientRetailBinding.RetailAccountsAsync(acctReq, userstate)
    Else
      result = GetInstance()._ClientRetailBinding.RetailAccounts(acctReq)
    End If
  End Sub

  ''' <summary>
  ''' The synchronous result is a string array; asynchronous answers arrive on
  ''' wHubInformationCompleted, and exceptions propagate to the caller.
  ''' </summary>
  Public Shared Sub wHubInformation(ByVal hir As UserInformationService.hubInformationRequest, Optional ByRef result As String() = Nothing)
    userstate = userstate + 1
    If _mode = mode_t.ASynchronous Then
      GetInstance()._UserInformationBinding.HubInformationAsync(hir, userstate)
    Else
      result = GetInstance()._UserInformationBinding.HubInformation(hir)
    End If
  End Sub
#End Region

  ''' <summary>
  ''' Asynchronous completion raises wLogoutEvent with no arguments; exceptions propagate to the
  ''' caller.
  ''' </summary>
  Public Shared Sub wLogout(ByVal lr As UserInformationService.logoutRequest, Optional ByRef result As String = Nothing)
    userstate = userstate + 1
    If _mode = mode_t.ASynchronous Then
      GetInstance()._AuthenticationBinding.LogoutAsync(lr, userstate)
    Else
      result = GetInstance()._AuthenticationBinding.Logout(lr)
    End If

  End Sub
  ''' <summary>
  ''' Abort acts on a whole binding, so every in-flight call on each binding listed is stopped, not
  ''' just one request.
  ''' </summary>
  Public Shared Sub CancelRequests()
    GetInstance()._TradesBinding.Abort()
    GetInstance()._AuthenticationBinding.Abort()
    GetInstance()._UserInformationBinding.Abort()
    GetInstance()._ClientRetailBinding.Abort()
    GetInstance()._OrdersHistoryBinding.Abort()
    GetInstance()._hubBinding.Abort()
  End Sub

  ''' <summary>
  ''' Asynchronous answers arrive on wChangePasswordCompletedEvent; exceptions propagate to the
  ''' caller.
  ''' </summary>
  Public Shared Sub wChangePassword(ByVal cp As UserInformationService.changePasswordRequest, Optional ByRef result As UserInformationService.changePasswordResponse = Nothing)
    userstate = userstate + 1
    If _mode = mode_t.ASynchronous Then
      GetInstance()._AuthenticationBinding.ChangePasswordAsync(cp, userstate)
    Else
      result = GetInstance()._AuthenticationBinding.ChangePassword(cp)
    End If
  End Sub

  ''' <summary>
  ''' Setting the base URL rewrites all six binding URLs, for example a value X gives
  ''' X/TradesService and X/AuthenticationService, so the value should carry no trailing slash.
  ''' </summary>
  Public Shared Property ServerUrl() As String
    Get
      Return _url
    End Get
    Set(ByVal value As String)
      _url = value
      GetInstance()._TradesBinding.Url = value & "/TradesService"
      GetInstance()._AuthenticationBinding.Url = value & "/AuthenticationService"
      GetInstance()._UserInformationBinding.Url = value & "/UserInformationService"
      GetInstance()._ClientRetailBinding.Url = value & "/ClientRetailService"
      GetInstance()._OrdersHistoryBinding.Url = value & "/OrdersHistoryService"
      GetInstance()._hubBinding.Url = value & "/HubRetailService"

    End Set
  End Property

  ''' <summary>
  ''' The getter reads only the authentication binding, while the setter gives the same session
  ''' object to all six bindings, so after a login every later call on any service carries that
  ''' session.
  ''' </summary>
  Public Shared Property wSessionValue() As UserInformationService.session
    Get
      Return GetInstance()._AuthenticationBinding.sessionValue
    End Get
    Set(ByVal value As UserInformationService.session)
      GetInstance()._AuthenticationBinding.sessionValue = value
      GetInstance()._TradesBinding.sessionValue = value
      GetInstance()._UserInformationBinding.sessionValue = value
      GetInstance()._ClientRetailBinding.sessionValue = value
      GetInstance()._OrdersHistoryBinding.sessionValue = value
      GetInstance()._hubBinding.sessionValue = value

    End Set
  End Property
End Class
