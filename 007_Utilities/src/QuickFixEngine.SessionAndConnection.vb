Imports QuickFix
Imports System.Globalization
Imports Foundation

Partial Public Class QuickFixEngine
    Implements QuickFix.Application

    ''' <summary>
    ''' Both constructors read it from the white-label settings. When it is True, Connect logs
    ''' QuickFIX traffic to files under the logs folder; otherwise it uses DummyScreenLogFactory.
    ''' </summary>
    Private _storeAllQuickFixMessages As Boolean = False

    Private _routedUserName As String = String.Empty

    Private _reverseMakerTradeCapture As Boolean = False

    Private _marketDataItem As New MarketDataItem
    Private _marketDataGroups As New QuickFix44.MarketDataIncrementalRefresh.NoMDEntries

    ''' <summary>
    ''' Each Connect passes it into the session settings as ReconnectInterval. onLogout later lowers
    ''' the live initiator's interval to 1 through SetReconnectionInterval, and this field keeps its
    ''' value.
    ''' </summary>
    Private _currentReconnectInterval As Integer = 20
    ''' <summary>
    ''' onLogout resets it to Now, together with the retry interval, only after a session that had
    ''' been marked logged on.
    ''' </summary>
    Private _lastReset As Date = Now()
    Private DisconnectThreshold As Integer = 30
    ''' <summary>
    ''' Incremented on every logout, forced ones included.
    ''' </summary>
    Private _numberDisconnects As Integer = 0

    ''' <summary>
    ''' Set True in onLogon only when _cofVer is non-empty. With an empty _cofVer, onLogon calls
    ''' SubscribeToProperties and leaves this False.
    ''' </summary>
    Private _isLoggedOn As Boolean = False

    Private _product As Integer = QuickFix.Product.CURRENCY

    ''' <summary>
    ''' Start passes it to Connect. True selects begin string FIX.4.4 with FIX44.xml; False selects
    ''' FIX.4.2 with FIX42.xml.
    ''' </summary>
    Private _useFix44 As Boolean = True

    Private activeSubscriptions As New Dictionary(Of String, String)

    ''' <summary>
    ''' QuickFIX calls this for each incoming application message. The MsgType header selects the
    ''' parser, then ServerTime and FromAppEvent are updated. Any exception is logged and swallowed,
    ''' so it never propagates back into QuickFIX's receive thread.
    ''' </summary>
    Public Sub fromApp(ByVal message As QuickFix.Message, ByVal sessionID As QuickFix.SessionID) Implements QuickFix.Application.fromApp
        Try
            Select Case message.getHeader.getString(QuickFix.MsgType.FIELD)
                Case "U9"
                    ParseMarginNotificationReject(message)
                Case "U10"
                    ParseMarginNotification(message)
                Case "C"
                    ParseBroadCastMessage(message)
                Case "AP"
                    ParsePositionReport(message)
                Case "AO"
                    ' AO messages are only written to the console, and nothing is parsed.
                    Console.WriteLine(message.toString)
                Case "N"
                    ParseListStatus(message)
                Case "X"
                    ParseMarketData(message)
                Case "8"
                    ParseExecutionReport(message)
                Case "PU"
                    ParsePeggedOrderUpdate(message)
                ' AQ has an empty branch, and VB Select Case does not fall through. AQ messages
                ' are therefore ignored rather than handled as AE.
                Case "AQ"
                Case "AE"
                    ParseTradeCaptureReport(message)
                Case "n"
                    ' For XML messages, the XmlData header field is read and raised as a plain
                    ' string.
                    Dim xml As New XmlData()
                    RaiseEvent TradeCaptureReportXML(message.getHeader.getField(xml).getString)
                Case "U7"
                    ParseRoutedUsersList(message)
                Case "BF"
                    ' When tag 924 is present the routed-user parser handles the message;
                    ' otherwise the plain user parser does.
                    If message.isSetField(QuickFix.UserRequestType.FIELD) Then
                        ParseRoutedUserResponse(message)
                    Else
                        ParseUserResponse(message)
                    End If
                Case "j"
                    ' Business rejects and order-cancel rejects are turned into error objects and
                    ' raised through QFEErrorEvent. The private constructor wires that event to
                    ' OnError.
                    Dim qfe = ParseBusinessMessageReject(message)
                    RaiseEvent QFEErrorEvent(qfe)
                Case "Y"
                    ParseMarketDataRequestReject(message)
                Case "9"
                    Dim e = ParseOrderCancelReject(message)
                    RaiseEvent QFEErrorEvent(e)
                Case "h"
                    ParseTradingSession(message)
                Case "U14"
                    ParseUserPropertyReport(message)
                Case "U16"
                    ' Only a result of 1 is parsed. Any other value, or a missing field, is
                    ' dropped silently.
                    If message.isSetField(QuickFix.SecurityRequestResult.FIELD) AndAlso message.getInt(QuickFix.SecurityRequestResult.FIELD) = 1 Then
                        ParseUserPropertiesResponse(message)
                    End If
                Case "BA"
                    ParseCollateralReport(message)
                Case "AZ"
                    ParseCollateralResponse(message)
                Case "y"
                    ParseSecurityListResponse(message)
                Case "r"
                    ParseOrderMassCancelReport(message)
                Case "CG"
                    ParsePartyDetailsReport(message)
                ' Unknown types go only to the console, but they still update ServerTime and raise
                ' FromAppEvent below.
                Case Else
                    Console.WriteLine("MSGTYPE NOT FOUND: " & message.getHeader.getString(QuickFix.MsgType.FIELD))
            End Select

            ' Runs after the parser, so an exception in a parser skips both the ServerTime update
            ' and FromAppEvent.
            If (message.getHeader.isSetField(QuickFix.SendingTime.FIELD)) Then
                QuickFixEngine.ServerTime = message.getHeader.getUtcTimeStamp(QuickFix.SendingTime.FIELD)
            End If

            RaiseEvent FromAppEvent(message)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.FixMessage, "Exception in QuickFixEngine/FromApp: " + ex.Message + vbNewLine + ex.StackTrace)
        Finally
        End Try
    End Sub

    Public Sub onCreate(ByVal sessionID As QuickFix.SessionID) Implements QuickFix.Application.onCreate
    End Sub

    Public Sub onLogon(ByVal sessionID As QuickFix.SessionID) Implements QuickFix.Application.onLogon
        ' QuickFIX invokes callbacks on its own threads, so the stored UI culture is applied here
        ' before any events reach handlers.
        System.Threading.Thread.CurrentThread.CurrentUICulture = QuickFixThreadUICulture
        If String.IsNullOrEmpty(_cofVer) Then
            SubscribeToProperties()
        Else
            _isLoggedOn = True
        End If

        ' Raised on every logon, whichever branch ran above.
        RaiseEvent FixLogOnForSTPEvent()
    End Sub

    Private _closeReason As String = ""
    Public Sub onLogout(ByVal sessionID As QuickFix.SessionID) Implements QuickFix.Application.onLogout
        ' A logout is treated as an ordinary reconnect by default. The checks below clear this for
        ' logouts that must not be retried, which changes how toAdmin sends credentials on the
        ' next Logon.
        _isFixReconnection = True

        Console.WriteLine("Session Logged out " + sessionID.getBeginString().getValue())

        ' The reason is read from the close reason. If it contains LEC4, the logout is logged
        ' and a forced logoff is raised.
        Dim reason = _closeReason
        If reason.Contains("LEC4") Then
            logger.AddLine(logger.MessageType.FixConnection, "Received FIX Logout due to: " & reason)
            _isFixReconnection = False
            RaiseEvent FixForceLogOff(reason)
        End If

        ' A close reason containing EC1, EC2 or the server-session failure text forces a logoff
        ' without reconnect. Or evaluates all three tests.
        If _closeReason.Contains("EC1") _
        Or _closeReason.Contains("EC2") _
        Or _closeReason.Contains("Failed to create server session") Then
            _isFixReconnection = False
            RaiseEvent FixForceLogOff(_closeReason)
        End If

        'If client logs in twice with same demo account setting isFixReconnection = False prevents “failed to get user properties” error
        If _closeReason.Contains("authentication failure") OrElse _
           _closeReason.Contains("failed to get party for userId") OrElse _
           _closeReason.Contains("failed to get user properties") Then

            ' Disconnect is called with stopSockInitiator True, which stops the initiator, so
            ' QuickFIX stops retrying after these credential failures.
            _isFixReconnection = False
            Disconnect(_closeReason, True)
        End If

        ' Every logout drops all tracked active orders before FixLogOutEvent reaches subscribers.
        _ActiveOrderTracker.Clear()
        RaiseEvent FixLogOutEvent(_closeReason)

        ' Only a logout that follows a marked logon sets the retry interval to 1 and restarts the
        ' _lastReset clock. Failures before any logon keep the interval Connect configured.
        If _isLoggedOn Then
            SetReconnectionInterval(1)
            _lastReset = Now()
        End If
        _isLoggedOn = False
        _numberDisconnects += 1

    End Sub

#Region "FIX with password"
    ''' <summary>
    ''' QuickFIX passes each outgoing admin message here before sending. Only the Logon (MsgType A)
    ''' is changed: Text receives a version string, and Password or tag 925 receive the credentials.
    ''' </summary>
    Public Sub toAdmin(ByVal message As QuickFix.Message, ByVal sessionID As QuickFix.SessionID) Implements QuickFix.Application.toAdmin
        If message.getHeader.getString(QuickFix.MsgType.FIELD) = "A" Then

            Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
            ' GetEntryAssembly can return Nothing, for example when called from unmanaged code. In
            ' that case Text stays unset even when _cofVer is given.
            If Not assembly Is Nothing Then
                If (String.IsNullOrEmpty(_cofVer)) Then
                    message.setString(QuickFix.Text.FIELD, "vikingVer" & assembly.GetName().Version.ToString)
                Else
                    message.setString(QuickFix.Text.FIELD, _cofVer)
                End If
            End If

            ' With two-factor login on, a reconnect sends the password and the one-time password
            ' in separate fields. A first logon sends only Password, as OTP followed by password,
            ' and only when both are set. For example, OTP 123456 and password abc give 123456abc.
            If Utils._2faEnabled Then
                If _isFixReconnection Then
                    If _Password <> String.Empty Then
                        message.setString(QuickFix.Password.FIELD, _Password)
                    End If

                    If Not String.IsNullOrEmpty(_oneTimePassword) Then
                        message.setString(925, _oneTimePassword)
                    End If
                Else

                    If _Password <> String.Empty AndAlso Not String.IsNullOrEmpty(_oneTimePassword) Then
                        message.setString(QuickFix.Password.FIELD, _oneTimePassword & _Password)
                    End If
                End If
            Else
                ' Without two-factor login, the plain password is sent whenever one is set.
                If ((Not String.IsNullOrEmpty(_Password))) Then
                    message.setString(QuickFix.Password.FIELD, _Password)
                End If
            End If

            ' A Logon without ResetSeqNumFlag is logged with the Password and tag 925 values
            ' masked by text replacement of each tag=value pair. For example, 554=abc becomes
            ' 554=*****.
            If Not message.isSetField(QuickFix.ResetSeqNumFlag.FIELD) Then
                Dim logonText As String = message.toString
                For Each secretField As Integer In New Integer() {QuickFix.Password.FIELD, 925}
                    If message.isSetField(secretField) Then
                        logonText = logonText.Replace(secretField & "=" & message.getString(secretField), secretField & "=*****")
                    End If
                Next
                logger.AddLine(logger.MessageType.FixConnection, "Reset field not set in FIX Logon: " & logonText)
            End If

        End If

    End Sub

#End Region

#Region "Not_Prviously_Used"
    Public Sub toApp(ByVal message As QuickFix.Message, ByVal sessionID As QuickFix.SessionID) Implements QuickFix.Application.toApp

    End Sub
#End Region

    ''' <summary>
    ''' Every occurrence of the SenderCompID in the event text is masked before logging.
    ''' </summary>
    Public Sub onEventLog(ByVal eventMsgStr As String) Implements QuickFix.Application.onEventLog
        logger.AddLine(logger.MessageType.FixMessage, "FIX Event Message Info: " & eventMsgStr.Replace(_SenderCompId, "*****"))
    End Sub

    ''' <summary>
    ''' The log line is masked, but FixFailedToConnectEvent receives the unmasked text.
    ''' </summary>
    Public Sub onConnectFailed(ByVal eventMsgStr As String) Implements QuickFix.Application.onConnectFailed
        logger.AddLine(logger.MessageType.FixMessage, "FIX Connect Failed Event: " & eventMsgStr.Replace(_SenderCompId, "*****"))
        RaiseEvent FixFailedToConnectEvent(eventMsgStr)
    End Sub

#Region "Singleton Functions"

    ''' <summary>
    ''' Creates the instance lazily on first call through the private constructor. An instance built
    ''' with the public constructor is not registered here.
    ''' </summary>
    Public Shared Function GetInstance() As QuickFixEngine
        If _engine Is Nothing Then _engine = New QuickFixEngine
        Return _engine
    End Function

#End Region

#Region "Initialization"
    ''' <summary>
    ''' Copies non-empty connection values into fields, captures the UI culture once, and registers
    ''' Me as the singleton if none exists yet. It returns the singleton, which differs from Me when
    ''' another instance registered first.
    ''' </summary>
    Private Function Init(Optional ByVal SenderCompID As String = "", Optional ByVal TargetCompID As String = "", Optional ByVal FixHost As String = "", Optional ByVal FixPort As String = "", Optional ByVal Password As String = "") As QuickFixEngine
        If Not String.IsNullOrEmpty(SenderCompID) Then _SenderCompId = SenderCompID
        If Not String.IsNullOrEmpty(TargetCompID) Then _TargetCompId = TargetCompID
        If Not String.IsNullOrEmpty(FixHost) Then _FixHost = FixHost
        If Not String.IsNullOrEmpty(FixPort) Then _FixPort = FixPort
        If Not String.IsNullOrEmpty(Password) Then _Password = Password

        If _QuickFixUICulture Is Nothing Then
            _QuickFixUICulture = My.Application.UICulture
            System.Threading.Thread.CurrentThread.CurrentUICulture = _QuickFixUICulture
        End If

        ' Only the first instance to register resets the tracker and history. Later calls keep the
        ' existing orders.
        If _engine Is Nothing Then
            _ActiveOrderTracker = New ActiveOrderTracker()
            _OrderHistoryOrders = New List(Of QFBaseOrderType)
            _engine = Me
        End If
        Return _engine
    End Function

    ''' <summary>
    ''' Used only through GetInstance. It is the only constructor that routes QFEErrorEvent to
    ''' OnError.
    ''' </summary>
    Private Sub New()
        _storeAllQuickFixMessages = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.EnableQuickFixLogging)
        _ActiveOrderTracker = New ActiveOrderTracker()
        _OrderHistoryOrders = New List(Of QFBaseOrderType)
        AddHandler QFEErrorEvent, AddressOf OnError
    End Sub

    ''' <summary>
    ''' Takes the connection values directly. It neither registers the singleton nor attaches
    ''' OnError.
    ''' </summary>
    Public Sub New(ByVal SenderCompID As String, ByVal TargetCompID As String, ByVal FixHost As String, ByVal FixPort As String, ByVal Password As String)
        If Not String.IsNullOrEmpty(SenderCompID) Then _SenderCompId = SenderCompID
        If Not String.IsNullOrEmpty(TargetCompID) Then _TargetCompId = TargetCompID
        If Not String.IsNullOrEmpty(FixHost) Then _FixHost = FixHost
        If Not String.IsNullOrEmpty(FixPort) Then _FixPort = FixPort
        If Not String.IsNullOrEmpty(Password) Then _Password = Password
        _storeAllQuickFixMessages = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.EnableQuickFixLogging)

        If _QuickFixUICulture Is Nothing Then
            _QuickFixUICulture = My.Application.UICulture
            System.Threading.Thread.CurrentThread.CurrentUICulture = _QuickFixUICulture
        End If

        _ActiveOrderTracker = New ActiveOrderTracker()
        _OrderHistoryOrders = New List(Of QFBaseOrderType)
    End Sub

#End Region

#Region "Logon/off logic"

    'There is no public Logout method, disconnect terminates the session 
    'and halts threads after sending logout.

    Public Sub Start(ByVal senderCompId As String, ByVal targetCompId As String, ByVal serverUrl As String, ByVal port As String, ByVal useSSl As Boolean, ByVal certid As String, Optional ByVal pinfo As ProxyInfo = Nothing, Optional oneTimePassword As String = "", Optional ByVal cofVer As String = "")
        Try
            ' Updates the stored connection settings before connecting, and empty arguments keep
            ' the earlier ones.
            Init(senderCompId, targetCompId, serverUrl, port, Password)

            _product = QuickFix.Product.CURRENCY
            _oneTimePassword = oneTimePassword

            ' An empty cofVer keeps any earlier value, so the Text and logon-flag behaviour from
            ' the previous Start carries over.
            If (Not String.IsNullOrEmpty(cofVer)) Then
                _cofVer = cofVer
                logger.AddLine(logger.MessageType.FixConnection, "CofVersion: " & cofVer)
            End If

            ' Logs out and stops any running initiator first. Connect then waits for that
            ' initiator to report stopped.
            Disconnect("Starting QuickFix Engine", True)

            Connect(_useFix44, useSSl, certid, pinfo)
        Catch ex As Exception
            ' Setup exceptions are shown to the user and logged, and are not rethrown.
            MsgBox("Fix Connection Failed Error(" & ex.Message & ")")
            logger.AddLine(logger.MessageType.FixConnection, ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one QuickFIX session configuration from the stored fields and the arguments, creates
    ''' a threaded SSL or plain initiator with an in-memory store, and starts it. QuickFIX then
    ''' drives logon and the Application callbacks.
    ''' </summary>
    Private Sub Connect(ByVal useFix44 As Boolean, ByVal useSSL As Boolean, ByVal certID As String, ByVal pinfo As ProxyInfo)


        If _SocketInitiator IsNot Nothing Then
            ' Polls every 10 ms until the old initiator reports stopped, then waits another 250
            ' ms. This needs a prior stop, which Start provides by calling Disconnect with stop
            ' True; otherwise the loop keeps waiting.
            Do While Not Me._SocketInitiator.isStopped
                Threading.Thread.Sleep(10)
            Loop
            Threading.Thread.Sleep(250)

            logger.AddLine(logger.MessageType.FixConnection, "Reconnection")
        End If

        Dim beginString As String
        Dim settingsDict = New QuickFix.Dictionary
        Dim messageFactory As QuickFix.DefaultMessageFactory

        Dim settings As New QuickFix.SessionSettings()
        Dim myStoreFactory As QuickFix.MessageStoreFactory
        Dim DD As String


        If Not useFix44 Then
            beginString = "FIX.4.2"
            ' RunningDirectory is joined by plain concatenation, so it must end with a path
            ' separator for these paths to resolve.
            DD = RunningDirectory & "FixResourceFiles\FIX42.xml"
        Else
            beginString = "FIX.4.4"
            DD = RunningDirectory & "FixResourceFiles\FIX44.xml"
        End If

        settingsDict.setString("ConnectionType", "initiator")
        ' QuickFIX reads ReconnectInterval in seconds, so the default field value gives a
        ' 20-second retry.
        settingsDict.setString("ReconnectInterval", _currentReconnectInterval.ToString())
        settingsDict.setString("SocketConnectHost", _FixHost)

        settingsDict.setString("FileLogPath", RunningDirectory & "logs")
        settingsDict.setString("FileStorePath", RunningDirectory & "logs")

        settingsDict.setString("StartTime", "23:59:59")
        settingsDict.setString("EndTime", "23:59:59")

        settingsDict.setString("HeartBtInt", "60")

        settingsDict.setString("SocketNodelay", "Y")
        settingsDict.setString("SocketTrafficClass", "IPTOS_LOWDELAY")

        ' Sequence numbers reset on logon, logout and disconnect, and the store is in memory, so
        ' no message state carries across connections. toAdmin logs any Logon that goes out
        ' without the reset flag.
        settingsDict.setString("ResetSeqNumFlag", "Y")
        settingsDict.setString("DataDictionary", DD)
        settingsDict.setString("ResetOnLogout", "Y")
        settingsDict.setString("ResetOnDisconnect", "Y")
        settingsDict.setString("CheckLatency", "N")

        If useSSL Then
            settingsDict.setString("UsingSSL", "y")
            ' A certificate name is set only when one is given. Otherwise only the SSL switch is
            ' on.
            If certID <> String.Empty Then
                settingsDict.setString("CertificateName", certID)
                logger.AddLine(logger.MessageType.FixConnection, "Using Certificate: " & certID)
            End If
        End If

        settingsDict.setString("SocketConnectPort", _FixPort)

        If pinfo Is Nothing Then
            settingsDict.setString("UsingProxy", "N")
        Else
            settingsDict.setString("UsingProxy", "Y")
            settingsDict.setString("ProxyServer", pinfo.marginserver)
            ' The proxy port is fixed at 80, whatever the ProxyInfo holds.
            settingsDict.setString("ProxyPort", "80")
            settingsDict.setString("ProxyUser", pinfo.user)
            settingsDict.setString("ProxyPassword", pinfo.password)
            logger.AddLine(logger.MessageType.FixConnection, "Using Proxy Server")
        End If

        ' A fresh timestamp qualifier gives each connect its own SessionID. Disconnect later uses
        ' that SessionID to look up the session for logout.
        _SessionId = New QuickFix.SessionID(beginString, _SenderCompId, _TargetCompId, Now.ToString("yyyyMMddhhmmssfff"))
        settings.set(_SessionId, settingsDict)

        ' The same dictionary also serves as the defaults section.
        settings.set(settingsDict)
        myStoreFactory = New QuickFix.MemoryStoreFactory
        If _storeAllQuickFixMessages Then
            _Logfactory = New QuickFix.FileLogFactory(RunningDirectory & "logs")
        Else
            _Logfactory = New QuickFix.DummyScreenLogFactory(settings)
        End If
        messageFactory = New QuickFix.DefaultMessageFactory

        If useSSL Then
            _SocketInitiator = New QuickFix.SSLThreadedSocketInitiator(Me, myStoreFactory, settings, _Logfactory, messageFactory)
        Else
            _SocketInitiator = New QuickFix.ThreadedSocketInitiator(Me, myStoreFactory, settings, _Logfactory, messageFactory)
        End If


        ' start launches the initiator's threads and returns. Logon and the callbacks happen
        ' asynchronously afterwards.
        _SocketInitiator.start()

    End Sub

    Private Sub SetReconnectionInterval(ByVal newinterval As Integer)
        ' Changes the running initiator's retry interval. It is called from onLogout, so
        ' _SocketInitiator must already exist.
        _SocketInitiator.setReconnectInterval(newinterval, False)
    End Sub

#End Region

#Region "Order Tracking functions"

    ''' <summary>
    ''' Hands the order to the tracker together with the OrigClOrdID, or Nothing when that field is
    ''' absent.
    ''' </summary>
    Private Sub UpdateOrderIds(ByRef message As QuickFix.Message, ByRef order As QFBaseOrderType)
        Dim previousClientOrderId As String = Nothing
        If message.isSetField(QuickFix.OrigClOrdID.FIELD) Then
            previousClientOrderId = message.getString(QuickFix.OrigClOrdID.FIELD)
        End If
        _ActiveOrderTracker.TrackOrder(order, previousClientOrderId)
    End Sub

    ''' <summary>
    ''' Public lookup by current client id and OrderID, with Nothing as the previous id.
    ''' </summary>
    Public Function GetOrder(ByVal clientOrderId As String, ByVal cxOrdId As String) As QFBaseOrderType
        Return _ActiveOrderTracker.FindOrder(Nothing, clientOrderId, cxOrdId)
    End Function

    Private Function FindActiveOrder(ByVal prevClientOrderId As String, ByVal currClientOrderId As String, ByVal cxOrdId As String) As QFBaseOrderType
        Return _ActiveOrderTracker.FindOrder(prevClientOrderId, currClientOrderId, cxOrdId)
    End Function

    ''' <summary>
    ''' Missing fields are passed as empty strings here, whereas GetOrder passes Nothing for the
    ''' previous id.
    ''' </summary>
    Private Function FindActiveOrder(ByRef message As Message) As QFBaseOrderType
        Dim previousClientOrderId As String = String.Empty
        Dim currClientOrderId As String = String.Empty
        Dim cxOrdId As String = String.Empty

        If message.isSetField(QuickFix.OrigClOrdID.FIELD) Then
            previousClientOrderId = message.getString(QuickFix.OrigClOrdID.FIELD)
        End If
        If message.isSetField(QuickFix.ClOrdID.FIELD) Then
            currClientOrderId = message.getString(QuickFix.ClOrdID.FIELD)
        End If
        If message.isSetField(QuickFix.OrderID.FIELD) Then
            cxOrdId = message.getString(QuickFix.OrderID.FIELD)
        End If
        Return FindActiveOrder(previousClientOrderId, currClientOrderId, cxOrdId)
    End Function

    ''' <summary>
    ''' The order is tracked with no previous id. The type test is exact, so only QFMassOrder itself
    ''' skips ActiveOrderEvent; subclasses still raise it with True.
    ''' </summary>
    Private Sub AddActiveOrder(ByVal clOid As String, ByVal cxOid As String, ByVal order As QFBaseOrderType)
        If (clOid Is String.Empty) Then order.ClientOrderId = cxOid
        _ActiveOrderTracker.TrackOrder(order, Nothing)
        If Not order.GetType Is GetType(QFMassOrder) Then
            RaiseEvent ActiveOrderEvent(order.CurrencyPair, True)
        End If
    End Sub

    Private Sub SetOrderHistoryOrder(ByVal o As QFBaseOrderType, ByVal isLastRptRequested As Boolean)
        Me._OrderHistoryOrders.Add(o)
        ' The end event fires only when the caller marks this report as the last one requested.
        If isLastRptRequested Then
            RaiseEvent OrderHistoryRptEndEvent()
        End If
    End Sub

    ''' <summary>
    ''' orderId holds ClOrdID and clOrderId holds OrderID, which matches the (clientOrderId,
    ''' cxOrdId) parameter order of the overload.
    ''' </summary>
    Private Function OrderExists(ByRef message As Message) As Boolean
        Dim orderId As String = String.Empty
        Dim clOrderId As String = String.Empty
        If message.isSetField(QuickFix.ClOrdID.FIELD) Then
            orderId = message.getString(QuickFix.ClOrdID.FIELD)
        End If
        If message.isSetField(QuickFix.OrderID.FIELD) Then
            clOrderId = message.getString(QuickFix.OrderID.FIELD)
        End If
        Return OrderExists(orderId, clOrderId)
    End Function

    ''' <summary>
    ''' True when GetOrder returns an order.
    ''' </summary>
    Public Function OrderExists(ByVal clientOrderId As String, ByVal cxOrdId As String) As Boolean
        Dim order As QFBaseOrderType = GetOrder(clientOrderId, cxOrdId)
        Return Not order Is Nothing
    End Function

#End Region

    ''' <summary>
    ''' Does nothing before the first Connect. It sends a logout with the reason only when logged
    ''' on, and stops the initiator only on request, dropping _Logfactory so the next Connect builds
    ''' a new one. Exceptions are logged, not thrown, so Start and onLogout continue.
    ''' </summary>
    Public Sub Disconnect(ByVal reason As String, Optional ByVal stopSockInitiator As Boolean = False)
        If _SocketInitiator Is Nothing Then Return
        Try
            If _SocketInitiator.isLoggedOn() Then
                Dim session As QuickFix.Session = QuickFix.Session.lookupSession(_SessionId)
                session.logout(reason)
            End If
            If stopSockInitiator Then
                _SocketInitiator.stop()
                _Logfactory = Nothing
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.FixConnection, "Exception in QuickFixEngine/Disconnect: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Only logs the rejection, using the Text and tag 553 values when present. No event is raised.
    ''' </summary>
    Private Sub ParseMarginNotificationReject(ByVal msg As Message)
        Dim strRefMsgType As String = msg.getField(268)
        Dim strNotes As String = String.Empty
        Dim strRoutedUserName As String = String.Empty
        If (msg.isSetField(QuickFix.Text.FIELD)) Then strNotes = msg.getField(QuickFix.Text.FIELD)
        If (msg.isSetField(QuickFix.Username.FIELD)) Then strRoutedUserName = msg.getField(QuickFix.Username.FIELD)
        logger.AddLine(logger.MessageType.FixMessage, "Margin notificaition failed for user " & strRoutedUserName & ", reason= " & strNotes)
    End Sub

    ' SecurityList
    Private Sub ParseSecurityListResponse(ByVal msg As Message)
        ' Any result other than 0 is logged, and the event is still raised with an empty
        ' dictionary.
        Dim listResult As Integer = msg.getField(QuickFix.SecurityRequestResult.FIELD)
        Dim infoDictionary = New Dictionary(Of String, CurrencyPairInformation)
        '0 = Valid request
        '1 = Invalid or unsupported request
        '2 = No security types are defined for this firm
        '3 = No instruments have been defined for this product type
        '4 = No instruments have been defined for this product type and security type
        '5 = No instruments have been defined for the indicated trading session
        '99 = Other
        If listResult = 0 Then
            Dim groups As Integer = msg.getField(QuickFix.NoRelatedSym.FIELD)
            ' Each symbol group yields one CurrencyPairInformation, with base and term currencies
            ' split from the symbol by Utils.
            For count As Integer = 1 To groups
                Dim currList As New QuickFix44.SecurityList.NoRelatedSym()
                msg.getGroup(count, currList)
                Dim noInstrAttrib As Integer = currList.getField(QuickFix.NoInstrAttrib.FIELD)
                Dim symbol As String = currList.getField(QuickFix.Symbol.FIELD)
                Dim spec As New CurrencyPairInformation
                spec.currencyPair = New CurrencyPair
                spec.currencyPair.base = Utils.BaseCurrency(symbol)
                spec.currencyPair.term = Utils.TermCurrency(symbol)
                For i As Integer = 1 To noInstrAttrib
                    Dim currListNoInstrAttrib As New QuickFix44.SecurityList.NoRelatedSym.NoInstrAttrib()
                    currList.getGroup(i, currListNoInstrAttrib)
                    Dim attrType As Integer = currListNoInstrAttrib.getField(QuickFix.InstrAttribType.FIELD)
                    Dim attrvalue As Integer = currListNoInstrAttrib.getField(QuickFix.InstrAttribValue.FIELD)
                    ' Attribute type 16 is stored as pipValue. Every other type overwrites
                    ' decimalPlaces, so if a group has attribute types 2 and 5, the value of type
                    ' 5 wins.
                    If (attrType = 16) Then
                        spec.pipValue = attrvalue
                    Else
                        spec.decimalPlaces = attrvalue
                    End If
                Next
                ' Assignment by key keeps the last entry when a symbol repeats.
                infoDictionary(symbol) = spec
            Next
        Else
            logger.AddLine(logger.MessageType.FixMessage, "ParseSecurityListResponse - Invalid Result")
        End If
        RaiseEvent SecurityInfoReceivedEvent(infoDictionary)
    End Sub

    ' Party Details response handling
    Private Sub ParsePartyDetailsReport(ByVal message As QuickFix.Message)
        ' check party details result
        Dim partyDtlsRes As Integer = message.getField(QuickFix.PartyDetailsRequestResult.FIELD)
        ' The tag 7593 value is cast to PartyDetailsType and raised with the PartyID through
        ' PartyDetailsEvent.
        Dim visUserType As PartyDetailsType = CType(message.getField(7593), PartyDetailsType)
        ' user info 
        Dim noPartyList As Integer = message.getField(QuickFix.NoPartyList.FIELD)
        Dim visId As String = message.getField(QuickFix.PartyID.FIELD)
        Dim visStatus As String = message.getField(447)
        Dim visRole As String
        If (message.isSetField(QuickFix.PartyRole.FIELD)) Then
            visRole = message.getField(QuickFix.PartyRole.FIELD)
        End If

        ' raise event to update user info
        RaiseEvent PartyDetailsEvent(visId, visUserType)
    End Sub

    Private Sub ParseBroadCastMessage(ByVal msg As QuickFix.Message)
        Dim strText As String
        Dim strSubject As String = String.Empty
        Dim dtTime As String = String.Empty
        Dim LinesOfText As String = String.Empty
        Dim oLinesOfText As QuickFix44.Email.LinesOfText
        Dim I As Integer

        If msg.isSetField(QuickFix.Subject.FIELD) Then strSubject = msg.getField(QuickFix.Subject.FIELD)
        ' OrigTime is passed on as its raw string, not parsed.
        If msg.isSetField(QuickFix.OrigTime.FIELD) Then dtTime = msg.getString(QuickFix.OrigTime.FIELD)
        If msg.isSetField(QuickFix.LinesOfText.FIELD) Then LinesOfText = msg.getString(QuickFix.LinesOfText.FIELD)
        ' The group count comes from the LinesOfText field. Each group's Text is appended with no
        ' separator, so "Market" and " closed" give "Market closed".
        For I = 1 To CInt(LinesOfText)
            oLinesOfText = New QuickFix44.Email.LinesOfText()
            msg.getGroup(I, oLinesOfText)
            strText &= oLinesOfText.getField(QuickFix.Text.FIELD)
        Next

        RaiseEvent BroadCastMessageEvent(dtTime, strSubject, strText)
    End Sub

End Class
