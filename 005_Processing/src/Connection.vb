Imports Foundation
Imports NUnit.Framework
Imports System.Net
Imports Utilities

''' <summary>
''' Class handles the interface with both the web and the fix services.
''' </summary>
Public Class Connection

#Region "Private Members"

    ''' <summary>
    ''' Captured once when the object is built. Password reads and writes go through it, and
    ''' HandleMarginException disconnects through it. Other members reach the engine through
    ''' ClsGlobalConfig.QuickFixEngine directly, so they rely on the global still holding this
    ''' same instance.
    ''' </summary>
    Private _quickFixEngine As QuickFixEngine = ClsGlobalConfig.QuickFixEngine
    ''' <summary>
    ''' Created only by Start, and only when UsingThreads is true. In every other mode it stays
    ''' Nothing, and only the Simulation branch of MakeWebRequest avoids touching it.
    ''' </summary>
    Private _requester As Requester
    Private _oneTimePassword As String
    Private _lastReqestor As String
    ''' <summary>
    ''' Set by MakeRequestForAllAccountInfo before each account call.
    ''' CheckForAccountStatusChange later reads its requestingUserID to pick out the caller's
    ''' own account from the reply.
    ''' </summary>
    Private _accountDetailsRequest As retailAccountsRequest
    ''' <summary>
    ''' The user IDs from the most recent account request. Nothing here marks the superuser
    ''' full-list request, so OnAllAccountInfoCompleted takes its StartApp branch instead of
    ''' fetching again.
    ''' </summary>
    Private _requestees() As String
    Private _proxyinfo As ProxyInfo
    Private _lostFixConnection As Boolean
    Private _abort As Boolean
    Private _Server As String
    Private _StreamPort As String
    Private _useSSL As Boolean
    ''' <summary>
    ''' Rises by one after every account-info call and drops to 0 when a non-empty reply arrives
    ''' or polling stops. InReloginCondition treats a value above MaxWEBREQUESTSBeforeTimeout
    ''' (that is, 5 or more) as a lost margin connection.
    ''' </summary>
    Private _pollNotRespondedToCount As Integer
    ''' <summary>
    ''' 0 means no re-login cycle is running. StartReloginTimer sets it to 1, and each timer
    ''' tick adds one. InReloginCondition reads a value above 0 as "re-login in progress".
    ''' </summary>
    Private _loginRequestCount As Integer
    ' al flags determine when normal operations can begin.
    Private _fixDone As Boolean
    ''' <summary>
    ''' _webDone and _fixDone are set independently by the web side (StartApp, OnLoginCompleted)
    ''' and the FIX side (ReceivedHubMinimum). InitApp proceeds only when both are True.
    ''' HandleMarginException clears both, and OnLogoutCompleted clears _webDone.
    ''' </summary>
    Private _webDone As Boolean
    ''' <summary>
    ''' Becomes True in InitApp once both sides are done. Only LogOnUnitTest sets it back to
    ''' False. OnAllAccountInfoCompleted uses it to tell a first-login reply from a later
    ''' refresh.
    ''' </summary>
    Private _initialized As Boolean
    ''' <summary>
    ''' The number of days back for the conversion-rate lookup. It starts at 1 in InitApp and
    ''' grows by one on each failed reply, until MakeConversionRateRequest gives up at 3.
    ''' </summary>
    Private _conversionAttempts As Integer

    ''' <summary>
    ''' The Producer and Consumer loops test this after every 250 ms pass and leave their loop
    ''' once it reads True. A True value also reaches the requester, but only when worker
    ''' threads exist.
    ''' </summary>
    Property Abort() As Boolean
        Get
            Return _abort
        End Get
        Set(ByVal Value As Boolean)
            _abort = Value
            If Value AndAlso UsingThreads() Then _requester.Abort = True
        End Set
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' Shared across all instances because it wraps the wrapper's single session value. A
    ''' non-empty sessionTicket on it is how the rest of this class judges that a logon has
    ''' succeeded.
    ''' </summary>
    Public Shared Property Session() As Utilities.session
        ' these wrap the WebService values
        Get
            Return RetailWrapper.wSessionValue
        End Get
        Set(ByVal value As Utilities.session)
            RetailWrapper.wSessionValue = value
        End Set
    End Property

    ''' <summary>
    ''' Besides storing the host used by StartFixEngine, setting this writes an encrypted log
    ''' line naming the target.
    ''' </summary>
    Property Server() As String
        Get
            Return _Server
        End Get
        Set(ByVal Value As String)
            _Server = Value
            logger.AddEncryptedLine(logger.MessageType.Connection, "Connecting to " + Value)
        End Set
    End Property


    ''' <summary>
    ''' Indicates whether connection logon proccess is finished
    ''' </summary>
    ''' <value>True when FIX connection is ready, and margin service proxy is setup.</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Initialized() As Boolean
        Get
            Return Me._initialized
        End Get
    End Property

    Property StreamPort() As String
        Get
            Return _StreamPort
        End Get
        Set(ByVal Value As String)
            _StreamPort = Value
        End Set
    End Property

    ''' <summary>
    ''' Lives on the FIX engine rather than in this class. LogOn may replace it with the
    ''' E2EE-encrypted form, and MakeLoginToMarginRequest then sends whatever value it holds at
    ''' that moment.
    ''' </summary>
    Property Password() As String
        Get
            Return _quickFixEngine.Password
        End Get
        Set(ByVal Value As String)
            _quickFixEngine.Password = Value
        End Set
    End Property

    ''' <summary>
    ''' Always passed to the FIX engine start. It is added to the margin login request only when
    ''' 2FA is enabled.
    ''' </summary>
    Property oneTimePassword() As String
        Get
            Return _oneTimePassword
        End Get
        Set(ByVal Value As String)
            _oneTimePassword = Value
        End Set
    End Property


    ''' <summary>
    ''' When True, StartFixEngine looks up the white-label SOCKS certificate and passes it to
    ''' the engine. Otherwise an empty certificate string is sent.
    ''' </summary>
    Property UseSSL() As Boolean
        Get
            Return _useSSL
        End Get
        Set(ByVal Value As Boolean)
            _useSSL = Value
        End Set
    End Property

    Shared ReadOnly Property UsingMargin() As Boolean
        Get
            Return ClsGlobalConfig.UsingMargin
        End Get
    End Property


    Private Property PollNotRespondedToCount() As Integer
        Get
            Return _pollNotRespondedToCount
        End Get
        Set(ByVal Value As Integer)
            _pollNotRespondedToCount = Value
        End Set
    End Property

    Private Property LoginRequestCount() As Integer
        Get
            Return _loginRequestCount
        End Get
        Set(ByVal Value As Integer)
            _loginRequestCount = Value
        End Set
    End Property
#End Region


    ' threading
    Private _consumerThread As Threading.Thread
    ''' <summary>
    ''' Both worker threads exist only after Start runs with UsingThreads True.
    ''' ConsumerProducerCulture and Abort therefore guard every access to them with that same
    ''' check.
    ''' </summary>
    Private _producerThread As Threading.Thread

    ''' <summary>
    ''' Guards the requester's prioritized queue. MakeWebRequest enqueues under it from any
    ''' caller thread, and Producer dequeues under it. It is held only around those queue
    ''' operations.
    ''' </summary>
    Protected _mutex As New Threading.Mutex

    ''' <summary>
    ''' True only in Live mode with margin enabled. For example, in Simulation mode it returns
    ''' False, so no threads or requester are created and MakeWebRequest runs each request
    ''' inline.
    ''' </summary>
    Private Function UsingThreads() As Boolean
        If RetailWrapper.Mode <> RetailWrapper.mode_t.Live Then
            Return False
        End If

        If Not UsingMargin Then
            Return False
        End If

        Return True
    End Function

    '   property that inform the consumer what culture should be used for UI, when the margin file changes
    Public WriteOnly Property ConsumerProducerCulture() As System.Globalization.CultureInfo
        Set(ByVal value As System.Globalization.CultureInfo)
            ' Without this check the threads would be Nothing and setting their culture would
            ' throw.
            If UsingThreads() Then
                Me._consumerThread.CurrentUICulture = value
                Me._producerThread.CurrentUICulture = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resets counters and timer references, then wires the engine and wrapper events to this
    ''' instance. It runs only from the constructor. Calling it again would add every handler a
    ''' second time, so each event would be handled twice.
    ''' </summary>
    Private Sub Init()
        'call up the threads, and start them.
        Me._pollNotRespondedToCount = 0
        Me._loginRequestCount = 0
        Me._reLoginTimer = Nothing
        Me._marginTimer = Nothing

        ' subscribe to events from RetailWrapper

        AddHandler ClsGlobalConfig.QuickFixEngine.FixLogOutEvent, AddressOf OnFixLogout
        AddHandler RetailWrapper.wRetailAccountsCompletedEvent, AddressOf OnAllAccountInfoCompleted

        AddHandler RetailWrapper.wLoginEvent, AddressOf OnLoginCompleted
        AddHandler RetailWrapper.wLogoutEvent, AddressOf OnLogoutCompleted
        AddHandler RetailWrapper.wSetUserDetailsCompletedEvent, AddressOf ReceivedUserDetailResponse
        AddHandler ClsGlobalConfig.QuickFixEngine.ReceivedSessionTicketEvent, AddressOf ReceivedSessionTicket
    End Sub

    ''' <summary>
    ''' Handlers are attached before the worker threads start, so no early wrapper event is
    ''' missed.
    ''' </summary>
    Sub New()
        Init()
        Start()
    End Sub


    Sub Start()
        If UsingThreads() Then
            Me._consumerThread = New Threading.Thread(New Threading.ThreadStart(AddressOf Consumer))
            Me._producerThread = New Threading.Thread(New Threading.ThreadStart(AddressOf Producer))

            ' The requester must exist before either thread starts, because both loops read it
            ' on their first pass.
            Me._requester = New Requester()

            Me._consumerThread.Start()
            Me._producerThread.Start()
        End If
    End Sub
#Region "Logon and Logout"
    ''' <summary>
    ''' Clears all completion flags, starts a normal logon, then waits up to three 5-second
    ''' intervals (about 15 s) for InitApp to finish. Success is judged by a session ticket
    ''' being present, not by Initialized.
    ''' </summary>
    Public Function LogOnUnitTest(ByVal errormsg As String) As Boolean
        Me._initialized = False
        Me._fixDone = False
        Me._webDone = False
        Me.LogOn()

        Dim j As Integer
        While (j < 3) AndAlso Not Me.Initialized
            Threading.Thread.Sleep(5000)
            j = j + 1
        End While

        Dim ok As Boolean = Not String.IsNullOrEmpty(Session.sessionTicket)

        ' Under NUnit, Assert.IsTrue throws when ok is False, so the code after it runs
        ' normally only on success.
        Assert.IsTrue(ok, errormsg, Nothing)

        If ok Then
            ClsGlobalConfig.ClientManager.InitializeUser()
        End If

        Return ok

    End Function

    ''' <summary>
    ''' Without margin, the web side is treated as finished at once and the FIX engine starts
    ''' through the parameterless OnLoginCompleted. With margin, SetupE2EE decides whether the
    ''' password is encrypted first, asynchronously, before StartLogonProcess runs. Both margin
    ''' paths end in the same StartLogonProcess.
    ''' </summary>
    Public Sub LogOn()

        If Not UsingMargin Then
            OnLoginCompleted()
            Exit Sub
        End If
        ' Must run before the E2EEEnabled test below, because SetupE2EE is what sets that flag
        ' for the current stack.
        SetupE2EE()

        If Utilities.Utils.E2EEEnabled Then
            Dim encrypter As New Utilities.E2EE.E2EEPasswordEncrypter(Session.userID)
            encrypter.BeginEncryptPassword(Password, AddressOf ContinueLogOn)
        Else
            StartLogonProcess()
        End If
    End Sub

    ''' <summary>
    ''' Callback from the password encrypter. It stores the encrypted value on the engine, so
    ''' every later Password read, including the margin login request, uses the encrypted form.
    ''' </summary>
    Private Sub ContinueLogOn(ByVal encryptedPassword As String)
        Password = encryptedPassword
        StartLogonProcess()
    End Sub

    Public Event SessionsLoggedInEvent()

    ''' <summary>
    ''' Meeting point of the FIX and web logon paths. It is called from both sides and does
    ''' nothing until both flags are True. If both flags stay True it can run again, and each
    ''' run raises SessionsLoggedInEvent again.
    ''' </summary>
    Private Sub InitApp()

        If _fixDone AndAlso _webDone Then
            Me._initialized = True
            ' don't do the converion rates if the home currency is USD
            If ClsGlobalConfig.InstrumentModelManager.IndicativeCurrency Is Nothing AndAlso ClsGlobalConfig.ClientManager.ActiveClient.HomeCurrency <> "USD" Then
                ' Attempt 1 means MakeConversionRateRequest asks for rates dated one day
                ' before server time.
                _conversionAttempts = 1
                Me.MakeWebRequest(WebRequests.ConversionRatesRequest, _conversionAttempts)
            End If


            If UsingMargin Then StartPollingMargin()

            RaiseEvent SessionsLoggedInEvent()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Shuts down the margin side: stops the re-login timer, stops polling, and cancels
    ''' outstanding wrapper requests. Any exception is logged and swallowed so the caller
    ''' carries on.
    ''' </summary>
    Public Sub Disable()
        ' Toasters get ready for a new day.
        Try
            If ClsGlobalConfig.UsingMargin Then
                StopReloginMargin()

                StopPollingMargin()

                RetailWrapper.CancelRequests()
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/Disable: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' An empty server leaves all proxy settings as they were. Otherwise the same proxy goes to
    ''' three places: the FIX engine (through _proxyinfo at the next StartFixEngine), the
    ''' web-service wrapper, and the process-wide WebRequest default used by the RSS and quote
    ''' requests.
    ''' </summary>
    Public Sub SetProxy(ByVal server As String, ByVal username As String, ByVal password As String)

        If String.IsNullOrEmpty(server) Then
            logger.AddLine(logger.MessageType.Connection, "Attempted to set proxy with an empty proxy server, proxy config remains unchanged")
            Return
        End If

        Me._proxyinfo = New ProxyInfo(server, username, password)
        RetailWrapper.SetProxy(server, username, password)
        SetWebRequestDefaultProxy(server, username, password)
    End Sub

    ''' <summary>
    ''' Clears the proxy in the same three places SetProxy filled, keeping them consistent.
    ''' </summary>
    Public Sub RemoveProxy()

        Me._proxyinfo = Nothing
        RetailWrapper.RemoveProxy()
        UnSetWebRequestDefaultProxy()
    End Sub

    ''' <summary>
    ''' Sets default web proxy that gets used by the WebRequest object when the webrequest is created.
    ''' </summary>
    ''' <param name="proxyAddress"></param>
    ''' <param name="username"></param>
    ''' <param name="password"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetWebRequestDefaultProxy(ByVal proxyAddress As String, ByVal username As String, ByVal password As String)

        ' Same empty-address guard as SetProxy, so the process-wide default is never replaced
        ' with an empty proxy.
        If String.IsNullOrEmpty(proxyAddress) Then
            logger.AddLine(logger.MessageType.Connection, "Attempted to set default webrequest proxy with an empty proxy server, default proxy config remains unchanged")
            Return
        End If

        Try
            ' Credentials are attached when either the username or the password is non-empty.
            ' If the WebProxy constructor throws, for example on a malformed address, the
            ' earlier default is kept and the exception is only logged.
            WebRequest.DefaultWebProxy = New WebProxy(proxyAddress)
            If Not String.IsNullOrEmpty(username) OrElse Not String.IsNullOrEmpty(password) Then
                WebRequest.DefaultWebProxy.Credentials = New NetworkCredential(username, password)
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Connection, "Unable to set default web request proxy due exception " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Setting web default proxy to nothing.  
    ''' This seems to be OK as this appears to force a reload of the settings from IE.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub UnSetWebRequestDefaultProxy()
        WebRequest.DefaultWebProxy = Nothing
    End Sub


    ''' <summary>
    ''' Posts a status, then starts the FIX engine with the session user, target comp ID, host,
    ''' port, SSL choice, optional SOCKS certificate, current proxy and one-time password. The
    ''' engine's logon events then drive ReceivedSessionTicket, OnFixLogonAndTradeSsnOpen and
    ''' ReceivedHubMinimum.
    ''' </summary>
    Private Sub StartFixEngine()
        SetStatus(My.Resources.Resources.connectingtofix)
        Dim socks = String.Empty

        If Me.UseSSL Then
            socks = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.SSLCertificateID, Nothing)
        End If

        ClsGlobalConfig.QuickFixEngine.Start(Session.userID, ClsGlobalConfig.TargetCompId, Me.Server, Me.StreamPort, Me.UseSSL, socks, Me._proxyinfo, Me.oneTimePassword, "")
    End Sub

    ''' <summary>
    ''' Derives the stack name from the margin URL. E2EE is switched on only when the stack is
    ''' allowed and configuration requests it. The servlet URI is rebuilt only in the allowed
    ''' branch, so a disallowed stack keeps whatever URI was set before.
    ''' </summary>
    Private Shared Sub SetupE2EE()
        ClsGlobalConfig.QuickFixEngine.StackName = Utilities.Utils.GetUrlEnvironment(ClsGlobalConfig.MarginUrl, True)

        If Not Are2FAAndE2EEAllowedOnStack(ClsGlobalConfig.QuickFixEngine.StackName) Then
            Utilities.Utils.E2EEEnabled = False
        Else
            Utilities.Utils.E2EEEnabled = ConfigurationService.Instance.IsE2eeRequested
            Utilities.Utils.E2EEServletUri = Utilities.Utils.BuildE2EEServletUri(ClsGlobalConfig.MarginUrl)
        End If
    End Sub

    ''' <summary>
    ''' The name is lower-cased and trimmed before matching. The empty Case bodies fall through
    ''' to Return True, so only names outside both lists that do not start with "qa" give False.
    ''' For example, " QA3 " becomes "qa3" and gives True. A Nothing stackName throws.
    ''' </summary>
    Public Shared Function Are2FAAndE2EEAllowedOnStack(ByVal stackName As String) As Boolean
        stackName = stackName.ToLower().Trim()
        Select Case stackName
            Case "bret", "pret"
            Case "tkfx", "fxtrades" 'not officially limited to QA but they appear to share the limitation
            Case Else
                If stackName.StartsWith("qa") Then
                    'fall through
                Else
                    Return False
                End If
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Marks the FIX side as finished and tries to complete start-up. Exceptions are logged,
    ''' not rethrown.
    ''' </summary>
    Sub ReceivedHubMinimum()
        Try


            Me._fixDone = True
            InitApp()
        Catch exs As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/OnFixLogon: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Ignores its argument and reads the ticket straight from the engine. With a ticket
    ''' present, the wrapper is pointed at the margin URL, unless the wrapper's URL currently
    ''' equals BOGUS_URL, in which case it is left alone.
    ''' </summary>
    Private Sub ReceivedSessionTicket(ByVal sessionticket As String)
        'session ticket will be available after a successful logon
        Session.sessionTicket = ClsGlobalConfig.QuickFixEngine.SessionTicket
        If Not String.IsNullOrEmpty(Session.sessionTicket) Then
            Dim marginURL As String = ClsGlobalConfig.MarginUrl
            If RetailWrapper.ServerUrl <> BOGUS_URL Then
                RetailWrapper.ServerUrl = marginURL
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs each time FIX logs on, including reconnects. On a reconnect (IsInitialized True),
    ''' existing positions are cleared from the client and the grid before prices are
    ''' resubscribed, so old and new positions are not mixed. It then queues a full account-info
    ''' request for the session user. Nothing happens without a ticket, and exceptions are
    ''' swallowed.
    ''' </summary>
    Sub OnFixLogonAndTradeSsnOpen()
        'Fix processes are completed and session state is open.
        Try

            If Not String.IsNullOrEmpty(Session.sessionTicket) Then
                If ClsGlobalConfig.IsInitialized Then
                    'clear positions here if this is not the first time
                    ClsGlobalConfig.ClientManager.ActiveClient.ClearPositions(False)
                    ClsGlobalConfig.GridManager.ClearPositions()
                End If

                ' resubscribe when we reconnect
                ClsGlobalConfig.InstrumentModelManager.ReSubscribe()

                ' please view the wrapper because 
                ' wrapper is globally available to receive webservices call back
                Dim marginAccountRequest As New retailAccountsRequest
                marginAccountRequest.requestedUserID = New String() {Session.userID}
                marginAccountRequest.dataType = Utilities.Utils.GetRetailAccountsRequestDataType(RetailAccountsRequestDataType.All)
                ' The request is queued, then Consume calls MakeRequestForAllAccountInfo. Its
                ' reply reaches OnAllAccountInfoCompleted, which eventually calls StartApp and
                ' sets _webDone.
                MakeWebRequest(WebRequests.AllAccountInfoRequest, marginAccountRequest)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Compared against the wrapper's ServerUrl in ReceivedSessionTicket and
    ''' MakeLoginToMarginRequest. When they are equal, ServerUrl is not overwritten.
    ''' </summary>
    Private Const BOGUS_URL As String = "http://yahoo.com"
    ''' <summary>
    ''' Caps both loops in ProcessNewsNoValidation, so a malformed feed cannot keep the reader
    ''' spinning.
    ''' </summary>
    Private Const MAX_ITEM_COUNT As Integer = 1000

    Public Event QuickFixDisconnectedEvent(ByRef conn As Connection)   '   event is fired by Fix server after login an out.

    ''' <summary>
    ''' Runs whenever the FIX session logs out. It returns early during form disposal or after
    ''' Abort, and otherwise re-invokes itself on the UI thread. After start-up it clears the
    ''' routed user and raises QuickFixDisconnectedEvent so listeners can reconnect. Before
    ''' start-up it separates a server rejection (reported as an authorization failure) from any
    ''' other failure (status "unable to connect").
    ''' </summary>
    Private Sub OnFixLogout(ByVal reason As String)

        If ClsGlobalConfig.DelegateForm.Disposing OrElse ClsGlobalConfig.DelegateForm.IsDisposed OrElse ClsGlobalConfig.Connection.Abort Then
            Return
        End If

        Try
            Dim d As logoutEventDelegate

            If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
                d = AddressOf Me.OnFixLogout
                ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {reason})
            Else

                Me._lostFixConnection = True

                ' The fake client log-off and the display clear happen on every UI-thread
                ' logout, whether or not the app had finished starting.
                ClsGlobalConfig.ClientManager.ForceFakeClientLoggOff()
                ClsGlobalConfig.TradeDisplayManager.ClearDisplay(False)

                If ClsGlobalConfig.IsInitialized Then
                    ' The UserParty is removed from the config now before calls are made to client manager to clear grids and positions so we clear this
                    _quickFixEngine.RoutedUserName = String.Empty

                    RaiseEvent QuickFixDisconnectedEvent(Me)

                    logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/handleFixlogout: Lost fix connection - reconnecting")
                Else
                    If DidServerRejectConnectionAttempt(reason) Then
                        RaiseConnectionErrorEvent("Authorization failed", "Authorization failed")
                    Else
                        SetStatus(My.Resources.Resources.unabletoconnect)
                    End If
                End If
            End If

        Catch exs As Exception

            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/OnFixLogout: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Case-sensitive substring test against the known rejection texts. For example, "...
    ''' authentication failure ..." returns True, but "Authentication Failure" returns False. A
    ''' Nothing reason throws. ByRef is not used to change the value.
    ''' </summary>
    Private Function DidServerRejectConnectionAttempt(ByRef reason As String) As Boolean
        Dim rejectionReasons() As String = SERVER_REJECTION_REASONS

        For Each rejectionReason As String In rejectionReasons
            If reason.Contains(rejectionReason) Then
                Return True
            End If
        Next

        Return False
    End Function

    Private ReadOnly SERVER_REJECTION_REASONS() As String = { _
    "authentication failure", _
    "failed to get party for userId", _
    "failed to get user properties", _
    "Invalid userId"}

#Region "Webservice communication"
    ' All actions that use the webservices are initiated here


    ''' <summary>
    ''' Log on processes as performed on the appropriate Webserver, and Fix server.
    ''' Can be divided into multiple command objects.
    ''' </summary>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Sub MakeLoginToMarginRequest(Optional ByVal args As Object = Nothing)

        ' Runs on the consumer thread (or inline in Simulation mode). It builds a login
        ' request from the session user, the current Password and, with 2FA, the one-time
        ' password, then calls the wrapper synchronously. A filled response goes to
        ' OnLogOnCompleted. Any exception goes to HandleMarginException, which also drops the
        ' FIX session.
        Dim info As New loginRequest

        Dim marginURL As String = ClsGlobalConfig.MarginUrl
        ' Same BOGUS_URL rule as ReceivedSessionTicket. Any other URL is reset to the
        ' configured margin URL before every login.
        If RetailWrapper.ServerUrl <> BOGUS_URL Then
            RetailWrapper.ServerUrl = marginURL
        End If
        info.loginType = loginRequestLoginType.userID
        info.userID = Session.userID
        info.password = Password
        If Utilities.Utils._2faEnabled Then
            info.oneTimePassword = Me._oneTimePassword
        End If
        SetStatus(My.Resources.Resources.connectingtomargin)

        Dim rsp As loginResponse = Nothing          ' in the event that fault is thrown the response is indeterminate, so us this error catching method to set all notificaitions in one try.

        Try
            RetailWrapper.wLogin(info, rsp)

            If rsp IsNot Nothing Then
                OnLogOnCompleted(rsp.sessionTicket)
            End If

        Catch exs As Exception

            HandleMarginException(exs, My.Resources.Resources.marginloginerror)

            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/MakeLoginToMarginRequest: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try
    End Sub

    Private Delegate Sub onLoginCompletedDel(ByVal e As LoginCompletedEventArgs)

    ''' <summary>
    ''' Completion handler for the wrapper's login event. It moves to the UI thread first.
    ''' Reading e.Result rethrows a failed async call wrapped in TargetInvocationException, so
    ''' the inner exception is unwrapped before it is passed to HandleMarginException.
    ''' </summary>
    Private Sub OnLoginCompleted(ByVal e As LoginCompletedEventArgs)

        Dim d As onLoginCompletedDel

        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            d = AddressOf Me.OnLoginCompleted
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {e})
        Else

            Try
                logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/OnLoginCompleted: LoginCompleted")
                Dim st As String = e.Result.sessionTicket
                OnLogOnCompleted(st)

            Catch t As System.Reflection.TargetInvocationException
                HandleMarginException(t.InnerException, String.Empty)
            Catch exs As Exception
                HandleMarginException(exs, String.Empty)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' When a valid user login event takes place this method is called.
    ''' </summary>
    ''' <remarks></remarks>
    Sub OnLogOnCompleted(ByVal sessionTicket As String)
        ' A successful login ends any re-login cycle first, which also resets
        ' LoginRequestCount to 0, and polls the margin account again. The engine is started only when it is not already logged on,
        ' because a re-login can succeed while FIX is still connected.
        StopReloginMargin()
        StartPollingMargin()

        Session.sessionTicket = sessionTicket

        'QuickFixEngine could already be logged in if StartReLoginTimer was called

        If Not ClsGlobalConfig.QuickFixEngine.IsLoggedOn Then
            StartFixEngine()
        End If

        If ClsGlobalConfig._unitTesting Then
            ClsGlobalConfig.ClientManager.ActiveClient.Session = Session
        End If
    End Sub

    ''' <summary>
    ''' Asyncronous using MakeWebRequest
    ''' </summary>
    ''' <param name="attempts"></param>
    ''' <remarks></remarks>
    Sub MakeConversionRateRequest(Optional ByVal attempts As Object = Nothing)
        ' attempts is turned into a negative day offset. 1 means server time minus one day, 2
        ' means minus two. 3 gives -3, which is below -2, so the method stops trying and asks
        ' for a position snapshot instead. Nothing converts to 0, meaning today. Removing the
        ' handler before adding it keeps exactly one subscription however often this runs.
        Try
            Dim daysBack As Integer = -CInt(attempts)

            If daysBack >= -2 Then
                RemoveHandler RetailWrapper.wConversionRateEvent, AddressOf OnConversionRateCompleted
                AddHandler RetailWrapper.wConversionRateEvent, AddressOf OnConversionRateCompleted

                Dim args As New getConversionRatesRequest
                args.date = QuickFixEngine.ServerTime.AddDays(daysBack)
                RetailWrapper.wMakeConversionRateRequest(args)
            Else
                ClsGlobalConfig.ClientManager.ActiveClient.MakePositionSnapShotRequest()
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Delegate Sub OnConversionRateCompletedDel(ByVal e As GetConversionRatesCompletedEventArgs)

    ''' <summary>
    ''' Moves to the UI thread, then takes the first rate whose pair is home/USD or USD/home.
    ''' For example, home currency EUR matches "EUR/USD". If no pair matches, nothing is set.
    ''' Any exception, including one from reading e.Result after a failed call, queues another
    ''' attempt one day further back.
    ''' </summary>
    Private Sub OnConversionRateCompleted(ByVal e As GetConversionRatesCompletedEventArgs)

        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim del As New OnConversionRateCompletedDel(AddressOf OnConversionRateCompleted)
            ClsGlobalConfig.DelegateForm.Invoke(del, New Object() {e})
            Exit Sub
        End If

        Try
            If e.Result IsNot Nothing Then
                Dim rsp As getConversionRatesResponse = e.Result
                Dim i As Integer
                For i = 0 To rsp.Items.Count - 1
                    If rsp.Items(i).currencyPair = ClsGlobalConfig.ClientManager.ActiveClient.HomeCurrency & "/USD" _
                        OrElse rsp.Items(i).currencyPair = "USD/" & ClsGlobalConfig.ClientManager.ActiveClient.HomeCurrency Then
                        ClsGlobalConfig.InstrumentModelManager.IndicativeCurrency = rsp.Items(i).currencyPair
                        ClsGlobalConfig.InstrumentModelManager.IndicativeRate = rsp.Items(i).rate
                        Exit For
                    End If
                Next

            End If

        Catch ex As Exception

            ' First failure gives attempt 2 (two days back). A second failure gives attempt 3,
            ' where MakeConversionRateRequest switches to the position snapshot.
            _conversionAttempts += 1
            Me.MakeWebRequest(WebRequests.ConversionRatesRequest, _conversionAttempts)
        End Try

    End Sub

    Sub MakeLogOutOfMarginRequest(Optional ByVal args As Object = Nothing)

        ' end of chain of retailWebrequests

        Try
            Dim finfo As New logoutRequest
            Dim rsp As String = Nothing

            finfo.userID = ClsGlobalConfig.ClientManager.ActiveClient.Session.userID
            RetailWrapper.wLogout(finfo, rsp)

            If rsp IsNot Nothing Then
                OnLogoutCompleted()
            End If

        Catch exs As Exception
            HandleMarginException(exs, "")
        End Try
    End Sub

    Private Delegate Sub onLogoutCompletedDel()

    ''' <summary>
    ''' Moves to the UI thread, then marks the web side as not done and clears the ticket. With
    ''' an empty ticket, OnFixLogonAndTradeSsnOpen requests no account data until a new ticket
    ''' arrives.
    ''' </summary>
    Private Sub OnLogoutCompleted()

        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d1 As New onLogoutCompletedDel(AddressOf OnLogoutCompleted)
            ClsGlobalConfig.DelegateForm.Invoke(d1)
            Exit Sub
        End If

        _webDone = False
        Session.sessionTicket = String.Empty
    End Sub


    ' Save HW - Fix login events may come from a different thread
    Private Delegate Sub logonEventDelegate()

    Private Delegate Sub logoutEventDelegate(ByVal reason As String)

    ''' <summary>
    ''' Engine start is skipped when FIX is already logged on, so a second LogOn does not start
    ''' a second session.
    ''' </summary>
    Private Sub StartLogonProcess()      'Return or call fix - then both
        If Not ClsGlobalConfig.QuickFixEngine.IsLoggedOn Then
            StartFixEngine()
        End If
    End Sub

#End Region

#Region "All Account Information"

    ''' <summary>
    ''' Used when margin is off. The web side counts as finished immediately, and the default
    ''' pair table is seeded so prices can be requested without web data. Unlike
    ''' StartLogonProcess, it starts the FIX engine without checking IsLoggedOn. InitApp still
    ''' waits for _fixDone from the FIX side.
    ''' </summary>
    Private Sub OnLoginCompleted()
        _webDone = True
        AddDefaultSecurityInfo()                    ' To reduce web dependencies need to provided basic set to begin price requests.
        StartFixEngine()                            ' get the fix requests started. Delegate action.  Fix logon events initiate app.

        ClientManager.SetMinimumTradeAmounts()
        ClsGlobalConfig.SetTradeAmountIncrement(WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.TradeBlockSize, ""))
        InitApp()
    End Sub

    ''' <summary>
    ''' Builds pair settings from the configured digit count for each pair. decimalPlaces is
    ''' digits minus 1, and pipValue is 0.1 raised to decimalPlaces. For example, 5 digits gives
    ''' 4 places and a pip of 0.0001, and 3 digits gives 2 places and 0.01. The setting's
    ''' default "0" gives -1 places and a pip of 10. A non-numeric setting makes CInt throw,
    ''' which abandons the whole table.
    ''' </summary>
    Private Sub AddDefaultSecurityInfo()
        Dim pairs() As String = {"AUD/CAD", "AUD/CHF", "AUD/JPY", "AUD/NZD", "AUD/USD", "CAD/CHF", "CAD/JPY", "CHF/JPY", _
        "CHF/NOK", "EUR/AUD", "EUR/CAD", "EUR/CHF", "EUR/GBP", "EUR/JPY", "EUR/NOK", "EUR/NZD", "EUR/SEK", "EUR/USD", _
         "GBP/AUD", "GBP/CAD", "GBP/CHF", "GBP/JPY", "GBP/NOK", "GBP/JPY", "GBP/NOK", "GBP/NZD", "GBP/SEK", "GBP/USD", _
          "NOK/JPY", "NOK/SEK", "NZD/CAD", "NZD/CHF", "NZD/JPY", "NZD/SEK", "NZD/USD", "USD/CAD", "USD/CHF", "USD/JPY", _
           "USD/NOK", "USD/SEK"}

        Dim currencyInf(pairs.Length) As CurrencyPairInformation
        Dim i As Integer = 0

        For Each pair As String In pairs
            Dim decimals As Integer = CInt(Utilities.Configuration.ReadSetting("currenciesNumOfDigits", pair, "0", String.Empty))
            Dim cp As New CurrencyPairInformation
            cp.decimalPlaces = decimals - 1
            ' EUR/GBP is the only pair given truncating rounding. Every other pair keeps the
            ' type's default rounding method.
            If pair = "EUR/GBP" Then
                cp.roundingMethod = CurrencyPairInformationRoundingMethod.truncate
            End If
            cp.currencyPair = New CurrencyPair
            ' Base and term are fixed-width slices of the "XXX/YYY" text. i advances in step
            ' with the For Each, so pairs(i) is always the current pair.
            cp.currencyPair.base = pairs(i).Substring(0, 3)
            cp.currencyPair.term = pairs(i).Substring(4, 3)
            cp.pipValue = (0.1) ^ cp.decimalPlaces
            currencyInf(i) = cp
            i += 1
        Next

        ClsGlobalConfig.ClientManager.ActiveClient.AddCurrencies(currencyInf)       ' Insert into the dictionary
    End Sub

#End Region

#Region "Producer"

    ''' <summary>
    ''' Runs on its own thread every 250 ms. It removes one prioritized request under the mutex
    ''' and hands a copy to the requester's Request slot, where the consumer picks it up.
    ''' Because the loop test comes at the end, it always makes at least one pass, even when
    ''' Abort is already set.
    ''' </summary>
    Private Sub Producer()
        ' takes prioritized requests from the requester and places them in the queue for the consumer thread.


        Do

            Threading.Thread.Sleep(250)
            If Me._requester.Count(Requester.queueType.Prioritized) > 0 Then

                Try
                    Me._mutex.WaitOne()
                    ' The mutex is held only for the dequeue. Handing the request on happens
                    ' outside the lock.
                    Dim r As Request = Me._requester.GetPrioritizedRequest()
                    Me._mutex.ReleaseMutex()

                    If r IsNot Nothing Then
                        ' take the request and put it in the queue
                        Me._requester.Request = New Request(r.type, r.args)
                    End If

                Catch exs As Exception
                    logger.AddLine(logger.MessageType.Connection, "Exception in Connection/producer: " & exs.Message & vbCrLf & exs.StackTrace)
                End Try
            End If
        Loop While Not Me.Abort
    End Sub
#End Region

    ''' <summary>
    ''' Pairs the session user ID, captured when the request is queued, with the caller's
    ''' payload. Consume expects every request's args to be this type.
    ''' </summary>
    Private Class WebreqArgsType
        Public userID As String
        Public args As Object
        Public Sub New(ByVal id As String, ByVal a As Object)
            userID = id
            args = a
        End Sub
    End Class

    ''' <summary>
    ''' Dispatches one queued request by type and runs it synchronously on the calling thread:
    ''' the consumer thread, or the caller in Simulation mode. args must be a WebreqArgsType, or
    ''' the cast throws. Types with no Case, such as LogoutOfMargin (which MakeWebRequest
    ''' intercepts), are ignored.
    ''' </summary>
    Private Sub Consume(ByVal req As Request)

        If req Is Nothing Then Return

        Dim argLocal As WebreqArgsType = CType(req.args, WebreqArgsType)

        Select Case req.type
            Case WebRequests.ConversionRatesRequest
                MakeConversionRateRequest(argLocal.args)
            Case WebRequests.UserDetailRequest
                MakeSetUserDetailsRequest(argLocal.args)
            Case WebRequests.loginWebRequest
                ' Login processes
                logger.AddLine(logger.MessageType.ConnectionInfo, My.Resources.Resources.loginrequest)
                MakeLoginToMarginRequest(argLocal.args)
            Case WebRequests.changePasswordRequest
                MakeChangePasswordRequest(argLocal.args)
            Case WebRequests.AllAccountInfoRequest
                MakeRequestForAllAccountInfo(CType(argLocal.args, retailAccountsRequest))
            Case WebRequests.LoggOut
                logger.AddLine(logger.MessageType.ConnectionInfo, My.Resources.Resources.logoutrequest)
                MakeLogOutOfMarginRequest(argLocal.args)

            Case WebRequests.TradeSummary
                logger.AddLine(logger.MessageType.ConnectionInfo, My.Resources.Resources.downloadtradesrequest)
                MakeDownloadTradesRequest(CType(argLocal.args, tradeSummaryRequest))
            Case WebRequests.BooksAndRecordsRequest
                ' Books and records
                logger.AddLine(logger.MessageType.ConnectionInfo, "AccountInformationRequest")
                MakeBooksAndRecordsRequest(CType(argLocal.args, brJournalRequest))
            Case WebRequests.RSSFeedRequest
                MakeRSSRequest()
            Case WebRequests.TradeCommissionRequest
                MakeDownloadCommissionsRequest(CType(argLocal.args, tradeCommissionRequest))

            Case WebRequests.GMTEndOfDay
                MakeGMTEndOfDayRequest(CType(argLocal.args, getGMTEndOfDayRequest))

            Case WebRequests.AccountEquityReportRequest
                logger.AddLine(logger.MessageType.ConnectionInfo, "AccountEquityReport")
                MakeAccountEquityReportRequest(CType(argLocal.args, accountEquityReportRequest))

            ' Stock quotes and minimum trade amounts take no payload. Both methods build their
            ' own request.
            Case WebRequests.StockQuoteRequest
                ' Price quotes for advisory
                MakeStockQuoteRequest()

            Case WebRequests.MinimumTradingAmountRequest
                MakeMinTradingAmountRequest(Nothing)

            Case WebRequests.MMCommisionsRequest
                MakeMMCommissionsRequest(CType(argLocal.args, mmTradeCommissionRequest))

            Case WebRequests.AllOrdersHistoryRequest
                MakeOrdersHistoryRequest(CType(argLocal.args, OrderHistory.ordersHistoryRequest))
        End Select


    End Sub

    ''' <summary>
    ''' Every 250 ms it takes whatever the requester's Request slot returns. A Nothing value is
    ''' dropped by Consume's guard. The loop stops after a pass in which Abort reads True.
    ''' </summary>
    Private Sub Consumer()

        ' handles the requests from the requester.
        Do

            Threading.Thread.Sleep(250)
            Dim req As Request = Me._requester.Request

            ' out of thread callbacks need the UI thread for UI changes.  
            ' in order to process through the threads, we need meth that handles output for both threaded, and non-threaded conditions.

            Try
                Consume(req)
            Catch exs As Exception
                logger.AddLine(logger.MessageType.Connection, "Exception in Connection/consumer: " & exs.Message & vbCrLf & exs.StackTrace)
            End Try

        Loop While Not Me.Abort
    End Sub

    ' No web calls are made while the connection is in simulation mode
    ' The condition of whether a call is made locally or put in the requestor
    ' is not implemented thought-out within all the places webrequests are triggered.
    Public Sub MakeWebRequest(ByVal requestType As WebRequests, Optional ByVal args As Object = Nothing)

        ' Simulation mode bypasses the queue, the mutex and both threads, running the request
        ' immediately on the caller's thread.
        If RetailWrapper.Mode = RetailWrapper.mode_t.Simulation Then
            Dim arg As New WebreqArgsType(Session.userID, args)
            Consume(New Request(requestType, arg))
            Return
        End If

        ' A login request first empties the queue, so a fresh login overtakes anything still
        ' pending. LogoutOfMargin empties the queue and adds nothing. The Return still runs
        ' Finally, so the mutex is released on every path.
        Try
            ' wait until a lock is released
            Me._mutex.WaitOne()

            Dim [input] As New WebreqArgsType(Session.userID, args)
            If requestType = WebRequests.loginWebRequest Then
                Me._requester.Clear()
            End If

            If requestType = WebRequests.LogoutOfMargin Then
                ' clear everything
                Me._requester.Clear()
                Return
            End If

            ' Every remaining request type goes to the prioritized queue, which the Producer
            ' drains.
            Me._requester.Add(New Request(requestType, [input]), Requester.queueType.Prioritized)

        Catch ex As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/MakeWebRequest: " & ex.Message & vbCrLf & ex.StackTrace)

        Finally
            Me._mutex.ReleaseMutex()

        End Try

    End Sub

    ''' <summary>
    ''' Synchronous update of the user's notification details. A filled response is handled at
    ''' once through ReceivedUserDetailResponse, which moves to the UI thread itself.
    ''' </summary>
    Private Sub MakeSetUserDetailsRequest(Optional ByVal args As Object = Nothing)

        Dim request As setUserDetailsRequest
        Dim rsp As setUserDetailsResponse = Nothing

        request = CType(args, setUserDetailsRequest)

        RetailWrapper.SetUserDetails(request, rsp)

        If rsp IsNot Nothing Then
            ReceivedUserDetailResponse(rsp)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the other report requests: the handler is re-subscribed exactly once,
    ''' the wrapper is called synchronously with a ByRef response, and a filled response is
    ''' handled at once. The same handler is wired to the wrapper's completion event, so a
    ''' result from either path reaches it.
    ''' </summary>
    Private Sub MakeAccountEquityReportRequest(Optional ByVal args As accountEquityReportRequest = Nothing)
        Dim tsr As accountEquityReportResponse = Nothing

        RemoveHandler RetailWrapper.wAccountEquityReportCompleted, AddressOf OnAccountEquityReportCompleted
        AddHandler RetailWrapper.wAccountEquityReportCompleted, AddressOf OnAccountEquityReportCompleted
        RetailWrapper.RequestAccountEquityReport(args, tsr)

        If tsr IsNot Nothing Then
            OnAccountEquityReportCompleted(tsr)
        End If
    End Sub

    Sub MakeMinTradingAmountRequest(Optional ByVal args As getHubMinAmountsRequest = Nothing)
        Dim resp As getHubMinAmountsResponse = Nothing

        ' The incoming argument is always replaced with a fresh request for the session user,
        ' so callers cannot supply their own.
        args = New getHubMinAmountsRequest
        args.userID = Session.userID

        RetailWrapper.RequestHubMinimumTradeAmount(args, resp)

        If resp IsNot Nothing Then
            ClsGlobalConfig.ClientManager.OnMinTradeRequestCompleted(resp)
        End If
    End Sub

    Private Sub MakeGMTEndOfDayRequest(Optional ByVal args As getGMTEndOfDayRequest = Nothing)
        Dim rsp As getGMTEndOfDayResponse = Nothing

        RemoveHandler RetailWrapper.wGMTEndOfDayCompletedEvent, AddressOf OnGetGMTCompleted
        AddHandler RetailWrapper.wGMTEndOfDayCompletedEvent, AddressOf OnGetGMTCompleted

        ' Always asks for the Eastern end of day. timezoneSpecified must be True, because the
        ' XML serializer omits an optional value whose Specified flag is False.
        Dim request As New getGMTEndOfDayRequest
        request.timezone = getGMTEndOfDayRequestTimezone.Eastern
        request.timezoneSpecified = True
        RetailWrapper.RequestGMTEndOfDay(request, rsp)

        If rsp IsNot Nothing Then
            OnGetGMTCompleted(rsp, getGMTEndOfDayRequestTimezone.Eastern)
        Else
            logger.AddLine(logger.MessageType.Connection, "MakeGMTEndOfDayRequest didnt return a value")
        End If
    End Sub

    ''' <summary>
    ''' Event path: on an error, the result is logged and dropped. Otherwise it is treated as
    ''' Eastern, like the synchronous path.
    ''' </summary>
    Private Sub OnGetGMTCompleted(ByVal e As GetGMTEndOfDayCompletedEventArgs)

        If e.Error IsNot Nothing Then
            logger.AddLine(logger.MessageType.Connection, "Exception in Conection/OnGetGMTCompleted: " & e.Error.ToString)
            Return
        End If

        OnGetGMTCompleted(e.Result, getGMTEndOfDayRequestTimezone.Eastern)
    End Sub

    ''' <summary>
    ''' Eastern results go to the New York end-of-day value and any other zone to the NZD value.
    ''' A date that cannot be parsed is logged and the old value is kept.
    ''' </summary>
    Private Sub OnGetGMTCompleted(ByVal gmtrsp As getGMTEndOfDayResponse, ByVal tz As getGMTEndOfDayRequestTimezone)

        Try
            If tz = getGMTEndOfDayRequestTimezone.Eastern Then
                Utilities.Utils.GMTEndOfDayNY = Convert.ToDateTime(gmtrsp.eodTime)
            Else
                Utilities.Utils.GMTEndOfDayNZD = Convert.ToDateTime(gmtrsp.eodTime)
            End If

        Catch exs As Exception

            logger.AddLine(logger.MessageType.Connection, "Exception in Conection/OnGetGMTCompleted: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try

    End Sub

    Private Delegate Sub onGetGMTCompletedDel(ByVal result As getGMTEndOfDayResponse, ByVal tz As getGMTEndOfDayRequestTimezone)

    Public Event ReceivedAccountEquityReport(ByRef response As accountEquityReportResponse)

    Private Sub ReceivedUserDetailResponse(ByVal rsp As SetUserDetailsCompletedEventArgs)
        ReceivedUserDetailResponse(rsp.Result)
    End Sub

    ''' <summary>
    ''' Moves to the UI thread. Only a response marked updated changes anything: the email and
    ''' SMS number are copied to the active client, then a message box confirms the change. An
    ''' empty email is shown as notifications disabled, otherwise the email is shown in bold.
    ''' </summary>
    Private Sub ReceivedUserDetailResponse(ByVal rsp As setUserDetailsResponse)
        Dim d As ReceivedUserDetailResponseDel

        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            d = AddressOf Me.ReceivedUserDetailResponse
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {rsp})
        Else

            If rsp.updated Then
                ClsGlobalConfig.ClientManager.ActiveClient.UserDetails.notificationEmail = rsp.notificationDetails.notificationEmail
                ClsGlobalConfig.ClientManager.ActiveClient.UserDetails.notificationSmsNo = rsp.notificationDetails.notificationSmsNo
                If String.IsNullOrEmpty(rsp.notificationDetails.notificationEmail) Then
                    Utilities.Utils.Msgbox(My.Resources.Resources.tradenotificationsemaildisabled, MsgBoxStyle.OkOnly, My.Resources.Resources.tradenotificationupdated, "", WhiteLabelSupport.DataBaseItem.None)
                Else
                    Utilities.Utils.Msgbox(My.Resources.Resources.tradenotificationsentto & ":  <b>" & rsp.notificationDetails.notificationEmail & "</b>", MsgBoxStyle.OkOnly, My.Resources.Resources.tradenotificationupdated, "", WhiteLabelSupport.DataBaseItem.None)
                End If
            End If
        End If
    End Sub
    Private Delegate Sub ReceivedUserDetailResponseDel(ByVal result As setUserDetailsResponse)

    ''' <summary>
    ''' Raises ReceivedAccountEquityReport on the UI thread so listeners may touch controls.
    ''' </summary>
    Private Sub OnAccountEquityReportCompleted(ByVal haer As accountEquityReportResponse)

        Try

            Dim d As onAccountEquityReportCompltedDel
            If ClsGlobalConfig.DelegateForm.InvokeRequired Then
                d = AddressOf OnAccountEquityReportCompleted
                ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {haer})
            Else

                RaiseEvent ReceivedAccountEquityReport(haer)

            End If
        Catch exs As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Conection/OnGetHubAccountEquityReportCompleted: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Reading haer.Result throws when the async call failed. That exception is logged here,
    ''' and no report event fires.
    ''' </summary>
    Private Sub OnAccountEquityReportCompleted(ByVal haer As AccountEquityReportCompletedEventArgs)
        Try
            OnAccountEquityReportCompleted(haer.Result)
        Catch exs As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Conection/OnGetHubAccountEquityReportCompleted: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try
    End Sub

    Private Delegate Sub onAccountEquityReportCompltedDel(ByVal result As accountEquityReportResponse)

#Region "copied Trades Commision Codes  - might not need for futures"

#Region "Trade Commissions and MM Commisions"

    ''' <summary>
    ''' tradeCommissions asynchronously requests the last times trades. This is traded from the TradeCompleted event on the appropriate market maker.
    ''' </summary>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Private Sub MakeDownloadCommissionsRequest(Optional ByVal args As tradeCommissionRequest = Nothing)
        ' Same re-subscribe and synchronous-then-event pattern as the equity report.
        RemoveHandler RetailWrapper.wTradeCommissionCompletedEvent, AddressOf OnCommissionRequestCompleted
        AddHandler RetailWrapper.wTradeCommissionCompletedEvent, AddressOf OnCommissionRequestCompleted

        Dim rsp As tradeCommissionResponse = Nothing
        RetailWrapper.RequestCommisions(args, rsp)

        If rsp IsNot Nothing Then
            OnCommissionRequestCompleted(rsp)
        End If
    End Sub

    Private Sub OnCommissionRequestCompleted(ByVal tsr As TradeCommissionCompletedEventArgs)
        OnCommissionRequestCompleted(tsr.Result)
    End Sub

    ''' <summary>
    ''' With details present, each one is passed to ClientManager by trade ID, with its
    ''' currency, description and amount converted to Double. Otherwise the first error reason
    ''' is logged, or a generic text if the error list is empty. Unlike the other handlers, this
    ''' one does not move to the UI thread.
    ''' </summary>
    Private Sub OnCommissionRequestCompleted(ByVal tsr As tradeCommissionResponse)
        ' record the commission info for trades returned

        'Return errors have the following form, see tradecommission

        If tsr.commissionDetails IsNot Nothing Then

            For Each commission As commissionDetails In tsr.commissionDetails
                ClsGlobalConfig.ClientManager.ReceivedCommissionUpdate(Nothing, commission.commissionCurrency, commission.tradeId, Convert.ToDouble(commission.commissionAmount), Nothing, commission.commissionDescription, Nothing)
            Next
        Else
            Dim errMsg As String = "Error in onCommissionRequestCompleted"
            If tsr.commissionError.Length > 0 Then
                errMsg = tsr.commissionError(0).errorReason
            End If

            logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/onCommissionRequestCompleted: " & errMsg)
        End If
    End Sub

    Public Event ReceivedMMCommissionReport(ByRef response As tradeCommissionResponse)

    ''' <summary>
    ''' Requests all commissions owed to market makers.  Fires an Event when done.
    ''' </summary>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Private Sub MakeMMCommissionsRequest(Optional ByVal args As mmTradeCommissionRequest = Nothing)
        ' Same re-subscribe and synchronous-then-event pattern as the other reports. The
        ' result goes out through ReceivedMMCommissionReport.
        RemoveHandler RetailWrapper.wMMTradeCommissionCompletedEvent, AddressOf OnMMCommissionRequestCompleted
        AddHandler RetailWrapper.wMMTradeCommissionCompletedEvent, AddressOf OnMMCommissionRequestCompleted

        Dim rsp As tradeCommissionResponse = Nothing
        RetailWrapper.RequestMMCommisions(args, rsp)

        If rsp IsNot Nothing Then
            OnMMCommissionRequestCompleted(rsp)
        End If
    End Sub

    ''' <summary>
    ''' A failed async call is logged with its stack trace and never reaches the report event.
    ''' </summary>
    Private Sub OnMMCommissionRequestCompleted(ByVal tcr As MmTradeCommissionCompletedEventArgs)
        If tcr.Error Is Nothing Then
            OnMMCommissionRequestCompleted(tcr.Result)
        Else
            logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/OnMMCommissionRequestCompleted: " & tcr.Error.StackTrace)
        End If
    End Sub

    ''' <summary>
    ''' Raises ReceivedMMCommissionReport on the UI thread.
    ''' </summary>
    Private Sub OnMMCommissionRequestCompleted(ByVal tcr As tradeCommissionResponse)

        Try

            Dim d As onMMCommissionReportCompltedDel
            If ClsGlobalConfig.DelegateForm.InvokeRequired Then
                d = AddressOf OnMMCommissionRequestCompleted
                ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {tcr})
            Else

                RaiseEvent ReceivedMMCommissionReport(tcr)

            End If
        Catch exs As Exception
            logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/OnMMCommissionRequestCompleted: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try
    End Sub

    Private Delegate Sub onMMCommissionReportCompltedDel(ByVal result As tradeCommissionResponse)

#End Region

#End Region

    Public Event ReceivedOrdersHistoryEvnt(ByRef response As OrderHistory.ordersHistoryResponse)

    ''' <summary>
    ''' Same re-subscribe and synchronous-then-event pattern. A filled synchronous response is
    ''' handled at once.
    ''' </summary>
    Private Sub MakeOrdersHistoryRequest(Optional ByVal args As OrderHistory.ordersHistoryRequest = Nothing)
        Dim args1 As OrderHistory.ordersHistoryResponse = Nothing
        RemoveHandler RetailWrapper.wOrdersHistoryCompletedEvent, AddressOf OnOrdersHistoryRequestCompleted
        AddHandler RetailWrapper.wOrdersHistoryCompletedEvent, AddressOf OnOrdersHistoryRequestCompleted

        RetailWrapper.RequestOrdersHistory(args, args1)

        If args1 IsNot Nothing Then
            OnOrdersHistoryRequestCompleted(args1)
        End If
    End Sub

    Private Sub OnOrdersHistoryRequestCompleted(ByVal ohr As OrderHistory.OrdersHistoryCompletedEventArgs)
        OnOrdersHistoryRequestCompleted(ohr.Result)
    End Sub

    ''' <summary>
    ''' Raises ReceivedOrdersHistoryEvnt on the UI thread.
    ''' </summary>
    Private Sub OnOrdersHistoryRequestCompleted(ByVal ohr As OrderHistory.ordersHistoryResponse)

        Try

            Dim d As onOrdersHistoryCompltedDel
            If ClsGlobalConfig.DelegateForm.InvokeRequired Then
                d = AddressOf OnOrdersHistoryRequestCompleted
                ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {ohr})
            Else
                RaiseEvent ReceivedOrdersHistoryEvnt(ohr)
            End If

        Catch exs As Exception
            logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/OnMMCommissionRequestCompleted: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try
    End Sub

    Private Delegate Sub onOrdersHistoryCompltedDel(ByVal result As OrderHistory.ordersHistoryResponse)

    ''' <summary>
    ''' Counts RSS rounds. Its parity decides whether a round fetches the calendar, the news, or
    ''' both.
    ''' </summary>
    Private _requestNum As Integer = 0
    Private _rssType As Integer = 0
    Public Event ReceivedHubInfoEvent(ByVal hubname As String)

    ''' <summary>
    ''' Schedule by round: round 0 fetches the calendar and the news from their full URLs. Odd
    ''' rounds fetch only the calendar. Even rounds after 0 fetch only news, from latesturl. So
    ''' rounds 0 to 4 give both, calendar, news, calendar, news. Every fetch is asynchronous.
    ''' The counter advances only if no exception escapes to the outer catch.
    ''' </summary>
    Private Sub MakeRSSRequest()
        ' Make RSS request Calendar and Latest News or just Calendar(only for the first time) or Latest News
        Try
            Dim urlList As List(Of NewsCalendarinfo) = ClsGlobalConfig.GetNewsCalendarUrL(False)

            If _requestNum = 0 OrElse _requestNum Mod 2 <> 0 Then
                ' Request calendar
                If Not urlList Is Nothing Then
                    Try
                        Dim nci As NewsCalendarinfo

                        For Each nci In urlList
                            ' request calendar
                            Dim source As String = nci.url
                            MakeRSSRequestAsync(source, nci)
                        Next
                    Catch ex As Exception
                        logger.AddLine(logger.MessageType.Connection, "Exception in Connection/MakeRSSRequest for Calendar: " & ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                End If
            End If

            If _requestNum Mod 2 = 0 Then
                ' Request latest news
                urlList = ClsGlobalConfig.GetNewsCalendarUrL(True)
                If urlList IsNot Nothing Then
                    For Each nci As NewsCalendarinfo In urlList
                        Dim source As String
                        If _requestNum = 0 Then
                            source = nci.url
                        Else
                            source = nci.latesturl
                        End If
                        MakeRSSRequestAsync(source, nci)
                    Next
                End If
            End If

            _requestNum += 1
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/MakeRSSRequest: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' An empty URL is skipped. For hosts ending in TELMETOR_COM_DOMAIN, basic credentials are
    ''' attached, but only when both the white-label user and password are non-empty. The
    ''' request and its NewsCalendarinfo travel as async state, so RequestComplete can finish
    ''' the call on a thread-pool thread.
    ''' </summary>
    Private Sub MakeRSSRequestAsync(ByVal url As String, ByVal nci As NewsCalendarinfo)

        If Not String.IsNullOrEmpty(url) Then
            Dim request As WebRequest = WebRequest.Create(url)

            Dim dbWhitelabelUser As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.NEWS_CALENDAR_USERNAME, "")
            Dim dbWhitelabelPassword As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.NEWS_CALENDAR_PASSWORD, "")

            If IsVikingNewsServerUrl(url) AndAlso Not String.IsNullOrEmpty(dbWhitelabelUser) AndAlso Not String.IsNullOrEmpty(dbWhitelabelPassword) Then
                request.Credentials = CreateTelmeTorDotComCredentialCache(url, dbWhitelabelUser, dbWhitelabelPassword)
            End If

            Dim state As New WebRequestState(request, nci)
            request.BeginGetResponse(New AsyncCallback(AddressOf RequestComplete), state)
        End If
    End Sub

    Private Const HTTPS_SCHEME As String = "https"
    Private Const BASIC_AUTH As String = "Basic"
    Private Const TELMETOR_COM_DOMAIN As String = "telmetor.com"

    ''' <summary>
    ''' The credentials are registered under the https form of the URL. Uri.Scheme is lower
    ''' case, so any non-https scheme is rewritten first.
    ''' </summary>
    Private Function CreateTelmeTorDotComCredentialCache(ByVal url As String, ByVal user As String, ByVal password As String) As CredentialCache
        Dim vikingCredentials_ As New CredentialCache()
        Dim uri_ As New Uri(url)

        If Not uri_.Scheme.Equals(HTTPS_SCHEME) Then
            uri_ = createHttpsUri(uri_)
        End If

        vikingCredentials_.Add(uri_, BASIC_AUTH, New NetworkCredential(user, password))
        Return vikingCredentials_
    End Function

    Private Function createHttpsUri(ByVal url As Uri) As Uri
        Dim secureBuilder As New UriBuilder(url.ToString())
        secureBuilder.Scheme = HTTPS_SCHEME
        secureBuilder.Port = -1

        Return secureBuilder.Uri
    End Function

    ''' <summary>
    ''' Suffix match on the lower-cased host, so any subdomain matches. A malformed URL makes
    ''' the Uri constructor throw, which MakeRSSRequest's catch logs.
    ''' </summary>
    Private Function IsVikingNewsServerUrl(ByVal urlString As String) As Boolean
        Dim url As New Uri(urlString)
        Return url.Host.ToLower().EndsWith(TELMETOR_COM_DOMAIN)
    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread. EndGetResponse rethrows any transport or HTTP failure,
    ''' which is logged. The stream and response are closed only after the parser has finished
    ''' reading.
    ''' </summary>
    Private Sub RequestComplete(ByVal result As IAsyncResult)
        Try
            Dim state As WebRequestState = CType(result.AsyncState, WebRequestState)
            Dim req As WebRequest = state.Request
            Dim resp As WebResponse = req.EndGetResponse(result)
            Dim rsStream As System.IO.Stream = resp.GetResponseStream()
            ReceivedRSS(rsStream, CType(state.state, NewsCalendarinfo))
            rsStream.Close()
            resp.Close()
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/RequestComplete: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Only Calendar items get the calendar parser. Every other type is parsed as news.
    ''' </summary>
    Private Sub ReceivedRSS(ByRef rssStream As System.IO.Stream, ByVal info As NewsCalendarinfo)
        Select Case info.type
            Case NewsType.Calendar
                ProcessCalendar(rssStream, info.source)
            Case Else
                ProcessNewsNoValidation(rssStream, info.source)
        End Select
    End Sub

    ''' <summary>
    ''' Loads the feed XML into a DataSet and copies the first table into an empty clone. The
    ''' clone can have its Date and Time columns retyped to DateTime because it holds no rows
    ''' yet, which lets the DataView sort chronologically. The rows are then rendered as an HTML
    ''' table grouped by local date, and upcoming items are collected for notification.
    ''' </summary>
    Private Sub ProcessCalendar(ByRef rStream As System.IO.Stream, ByVal source As String)

        Try
            Dim calendarlist As New Dictionary(Of String, Object())
            Dim ds As New DataSet
            ds.ReadXml(rStream)
            Dim dt As DataTable = ds.Tables(0).Clone     ' clone this dt as schema to include filtered data
            Dim lastDate As String = String.Empty
            Dim subtable As New System.Text.StringBuilder
            Dim subtablerowcount As Integer

            Dim displayCountry As Boolean = False

            ' Setting column data types in order to allow DataView to order rows correctly
            dt.Columns("Date").DataType = GetType(System.DateTime)
            dt.Columns("Time").DataType = GetType(System.DateTime)
            dt.Columns("RecordID").DataType = GetType(String)
            dt.Columns("Indicator").DataType = GetType(String)

            For Each dr As DataRow In ds.Tables(0).Rows
                Dim newdr As DataRow = dt.NewRow()
                Dim dateStr As String = String.Empty
                Dim str As String = String.Empty
                For Each dc As DataColumn In dt.Columns
                    If dc.ColumnName.Equals("Date") Then
                        dateStr = dr(dc.Caption).ToString()
                    ElseIf dc.ColumnName.Equals("Time") Then
                        str = dr(dc.Caption).ToString()
                    Else
                        newdr(dc.Caption) = dr(dc.Caption)
                    End If
                Next
                If dateStr <> String.Empty AndAlso str <> String.Empty Then
                    ' The text is parsed with the invariant culture's short date plus short
                    ' time pattern. The result has an unspecified Kind, which ToLocalTime
                    ' treats as UTC, so feed times are read as UTC. Text that does not match
                    ' throws and abandons the whole calendar.
                    Dim utcDate As DateTime = DateTime.ParseExact(dateStr & " " & str, "g", System.Globalization.CultureInfo.InvariantCulture)
                    Dim interTime As DateTime = utcDate.ToLocalTime()
                    newdr("Date") = interTime
                    newdr("Time") = interTime
                End If
                dt.Rows.Add(newdr)
            Next

            Dim result As New System.Text.StringBuilder
            Dim dv As DataView = New DataView(dt)

            Dim altercolor As String = Drawing.ColorTranslator.ToHtml(WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.NewsCalendarAlterColor1, _
                                                                      WhiteLabelSupport.WhitelabelSection.NewsCalendar, 0))
            Dim altercolor2 As String = Drawing.ColorTranslator.ToHtml(WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.NewsCalendarAlterColor2, _
                                                                       WhiteLabelSupport.WhitelabelSection.NewsCalendar, 0))
            result.Append("<html><head><style type=""text/css"" >body{margin-top: 0px;margin-right: 0px;margin-bottom: 0px;margin-left: 0px;}" & _
                         ".thead{background:#666666;color:#FFFFFF;font:bold 11px;}table{font:11px verdana, geneva, lucida, 'lucida grande', arial, helvetica, sans-serif;" & _
                         "color: #000000;border: 1px solid #000000;}</style></head><body>")
            result.Append("<table cellpadding=""1"" cellspacing=""0"" border=""0"" width=""100%"">")
            result.Append("<tr class=""thead"" >")
            ' The header lists every column except RecordID. Whether a Country column exists
            ' decides if it becomes part of the sort key.
            For Each dc As DataColumn In dt.Columns
                If dc.ColumnName <> "RecordID" Then
                    result.Append("<td style=""text-align: center;"">" & dc.ColumnName & "</td>")
                End If
                If dc.ColumnName = "Country" Then
                    displayCountry = True
                End If
            Next
            result.Append("</tr>")

            If displayCountry Then
                dv.Sort = "Date, Time, Country, RecordID"
            Else
                dv.Sort = "Date, Time, RecordID"
            End If

            ' i runs one past the last row, so the final group is flushed. When the date
            ' changes, the rows gathered so far get a leading date cell whose rowspan equals
            ' their count. For example, three rows on date A and two on date B: at i=3 a group
            ' with rowspan=3 is written, and at i=5 (Count) a group with rowspan=2 is written
            ' and the loop ends.
            Dim i As Integer = 0
            While i <= dv.Count
                If i = dv.Count OrElse Not lastDate = String.Empty AndAlso Not lastDate = FormatDateTime(CDate(dv(i).Item("Date")), DateFormat.ShortDate) Then
                    ' The inserted "<tr>" plus date cell open the group's first row. That is
                    ' why the first row of each group gets no <tr> of its own when lastDate is
                    ' empty.
                    subtable.Insert(0, "</td>")
                    subtable.Insert(0, lastDate)
                    subtable.Insert(0, "<td rowspan=" & CStr(subtablerowcount) & " style=""vertical-align: top; text-align: center;"" nowrap=""nowrap"">")
                    subtable.Insert(0, "<tr>")
                    result.Append(subtable.ToString())
                    subtable = New System.Text.StringBuilder
                    lastDate = String.Empty
                    subtablerowcount = 0

                    If i = dv.Count Then Exit While
                End If

                If Not lastDate = String.Empty Then
                    ' Row colours alternate on the overall index i, not on the position within
                    ' the date group.
                    If i Mod 2 = 0 Then
                        subtable.Append("<tr bgcolor=""" & altercolor & """>")
                    Else
                        subtable.Append("<tr bgcolor=""" & altercolor2 & """>")
                    End If
                End If

                subtable.Append("<td style=""text-align: center;"" nowrap=""nowrap"">")
                subtable.Append(Foundation.Utils.Nbsp(Utilities.Utils.DateTimeAsString(dv(i))))
                subtable.Append("</td>")

                For Each dc As DataColumn In dt.Columns
                    If dc.ColumnName <> "Date" AndAlso dc.ColumnName <> "Time" AndAlso dc.ColumnName <> "RecordID" Then
                        subtable.Append("<td style=""text-align: center; padding-top: 5px"" nowrap=""nowrap"">")
                        subtable.Append(Foundation.Utils.Nbsp(CStr(dv(i)(dc.ColumnName))))
                        subtable.Append("</td>")
                    End If
                Next

                subtable.Append("</tr>")
                lastDate = FormatDateTime(CDate(dv(i).Item("Date")), DateFormat.ShortDate)

                ' Only items dated before now plus 6 hours are sent as calendar notifications,
                ' keyed by RecordID, so a repeated RecordID keeps the later row. The indicator
                ' text has its HTML stripped.
                Dim itemDate As Date = CDate(dv(i).Item("Date"))
                If (itemDate < Now.AddHours(6)) Then
                    calendarlist(dv(i).Item("RecordID").ToString()) = New Object() {dv(i).Item("RecordID").ToString(), itemDate, My.Resources.calendar, Utilities.Utils.StripHTML(dv(i).Item("Indicator").ToString()), ""}
                End If

                subtablerowcount += 1
                i += 1
            End While

            result.Append("</table></body></html>")

            Dim ncn As New Models.NotificationObject
            ncn.notifyType = Models.NotificationType.Calendar
            ncn.info = New NewsCalendarObject(result.ToString(), calendarlist)
            ClsGlobalConfig.NotificationModel.NotificationReceived(ncn)

        Catch ex As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in frmMain/ProcessCalendar: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Walks the feed with a pull reader and builds a dictionary of items keyed by guid, plus a
    ''' set of deleted IDs, which are then published as one news notification. XmlResolver is
    ''' Nothing, so no external resources are fetched while reading.
    ''' </summary>
    Private Sub ProcessNewsNoValidation(ByRef rssStream As System.IO.Stream, ByVal source As String)
        Dim dates As New Dictionary(Of String, Object())
        Dim rssTextReader As New System.Xml.XmlTextReader(rssStream)
        rssTextReader.XmlResolver = Nothing
        Dim name As String = ""
        Dim id As String = String.Empty
        Dim action As String = String.Empty
        Dim deletedDic As New Dictionary(Of String, String)
        Dim title As String = String.Empty
        Dim description As String = String.Empty
        Dim link As String = String.Empty
        Dim dtOrig As DateTime
        Dim badDataItemsCount As Integer = 0
        Dim badItemsCount As Integer = 0

        Try

            While rssTextReader.Read
                rssTextReader.MoveToContent()
                ' badDataItemsCount counts every outer read and is never reset per item. After
                ' MAX_ITEM_COUNT + 1 reads, the rest of the stream is written over BadNews.xml
                ' in the working directory and parsing stops. The items gathered so far are
                ' still published.
                If badDataItemsCount > MAX_ITEM_COUNT Then
                    logger.AddLine(logger.MessageType.Connection, "Bad xml data1")
                    Dim fs As New System.IO.FileStream("BadNews.xml", IO.FileMode.Create, IO.FileAccess.ReadWrite)
                    Dim sr1 As New IO.StreamReader(rssStream)
                    Dim sw1 As New IO.StreamWriter(fs, System.Text.Encoding.Default)

                    sw1.BaseStream.Seek(0, IO.SeekOrigin.End)
                    sw1.Write(sr1.ReadToEnd)
                    sw1.Flush()
                    fs.Close()
                    sr1.Close()
                    badDataItemsCount = 0
                    Exit While
                End If

                badDataItemsCount += 1

                ' Reset on every outer node, so the cap applies to each item's inner loop
                ' separately.
                badItemsCount = 0

                ' Found an item
                If rssTextReader.Name.Equals("item") Then

                    ' Move to next element
                    rssTextReader.Read()
                    ' Move to element content
                    rssTextReader.MoveToContent()

                    ' Only id is reset per item. title, link, description, action and dtOrig
                    ' keep the previous item's values when an item lacks that element.
                    id = ""

                    ' Reads child elements until the closing item tag. Each element handler
                    ' consumes its own element, and the Read below moves past everything else.
                    While Not rssTextReader.Name.Equals("item") OrElse Not rssTextReader.NodeType = System.Xml.XmlNodeType.EndElement

                        If badItemsCount > MAX_ITEM_COUNT Then
                            logger.AddLine(logger.MessageType.Connection, "Bad xml data2")
                            Dim fs As New System.IO.FileStream("BadNewsItem.xml", IO.FileMode.Create, IO.FileAccess.ReadWrite)
                            Dim sr1 As New IO.StreamReader(rssStream)
                            Dim sw1 As New IO.StreamWriter(fs, System.Text.Encoding.Default)

                            sw1.BaseStream.Seek(0, IO.SeekOrigin.End)
                            sw1.Write(sr1.ReadToEnd)
                            sw1.Flush()
                            fs.Close()
                            sr1.Close()
                            badItemsCount = 0
                            Exit While
                        End If

                        badItemsCount += 1


                        name = rssTextReader.Name
                        If name.Equals("link") Then
                            link = rssTextReader.ReadElementString
                        ElseIf name.Equals("guid") Then
                            ' guid, title and action are URL-decoded, but link is kept as
                            ' sent.
                            id = Web.HttpUtility.UrlDecode(rssTextReader.ReadElementString)
                        ElseIf name.Equals("title") Then
                            title = Web.HttpUtility.UrlDecode(rssTextReader.ReadElementString)
                        ElseIf name.Equals("pubDate") Then
                            Try
                                ' pubDate is parsed with US date formats and shown in local
                                ' time. A value that cannot be parsed falls back to the
                                ' current time rather than dropping the item.
                                dtOrig = DateTime.Parse(rssTextReader.ReadElementString, Foundation.Utils.USACulture.DateTimeFormat)
                                dtOrig = dtOrig.ToLocalTime
                            Catch ex As Exception
                                dtOrig = Now
                            End Try
                        ElseIf name.Equals("description") Then
                            ' Text wrappers and CDATA markers are stripped from the raw inner
                            ' XML. If no guid has been read yet, the link becomes the ID,
                            ' which works only when link appears before description in the
                            ' item.
                            description = rssTextReader.ReadInnerXml
                            description = description.Replace("<text>", "")
                            description = description.Replace("</text>", "")
                            ' Remove Conetent Type information
                            If description.Contains("<![CDATA[") Then
                                description = description.Replace("<![CDATA[", "")
                                description = description.Replace("]]>", "")
                            End If
                            If String.IsNullOrEmpty(id) Then
                                id = link
                            End If
                        ElseIf name.Equals("action") Then
                            action = Web.HttpUtility.UrlDecode(rssTextReader.ReadElementString)
                        Else
                            rssTextReader.Read()
                        End If

                        rssTextReader.MoveToContent()
                    End While

                    Dim tempDescription As String
                    If description = String.Empty Then
                        tempDescription = link
                    Else
                        tempDescription = description
                    End If

                    ' UPDATE replaces the entry and cancels an earlier delete of the same ID.
                    ' DELETE records the ID and removes any entry already gathered. A second
                    ' DELETE for the same ID makes Add throw, so the catch logs it and no
                    ' notification is sent. Any other action stores the entry with a "CAL_"
                    ' prefix on its first element.
                    Select Case action
                        Case "UPDATE"
                            If deletedDic.ContainsKey(id) Then
                                deletedDic.Remove(id)
                            End If
                            dates(id) = New Object() {id, dtOrig, My.Resources.newspaper, title, tempDescription}
                        Case "DELETE"
                            deletedDic.Add(id, id)
                            If dates.ContainsKey(id) Then
                                dates.Remove(id)
                            End If
                        Case Else
                            dates(id) = New Object() {"CAL_" & id, dtOrig, My.Resources.newspaper, title, tempDescription}
                    End Select

                End If
            End While

            Dim nci As New Models.NotificationObject
            nci.notifyType = Models.NotificationType.News
            nci.info = New NewsCalendarObject(dates, deletedDic)
            ClsGlobalConfig.NotificationModel.NotificationReceived(nci)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Connection, String.Format("Exception in processNews: {0}", ex.Message))
        End Try
    End Sub

    Public Event ReceivedStockQuote(ByVal stockList As Dictionary(Of String, IList(Of String)))

    ''' <summary>
    ''' Fetches quotes synchronously on the consumer thread for the white-label STOCK_LIST
    ''' symbols. Quote marks are removed and the text is split into lines on CR. The field at
    ''' index 0 is the dictionary key, and fields 1, 4 and 11 plus one more form each value.
    ''' </summary>
    Private Sub MakeStockQuoteRequest()
        Try
            Const COMMA As String = ","
            Dim stocklist As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.Stocks, "")
            Dim command As String = "http://download.finance.yahoo.com/d/quotes.csv?s=%22+" & stocklist & "+%22&d=t" & _
                                    "&f=sl1d1t1c1ohgvj1pp2wern"

            Dim request As WebRequest = WebRequest.Create(command)
            Dim state As New WebRequestState(request, WebRequests.StockQuote)
            Dim response As WebResponse = request.GetResponse()
            Dim dataStream As System.IO.Stream = response.GetResponseStream()
            Dim reader As New System.IO.StreamReader(response.GetResponseStream())
            Dim responseFromServer As String = reader.ReadToEnd()
            Dim temp() As String

            responseFromServer = responseFromServer.Replace("""", "")
            Dim commonDelimiter() As Char = {CChar(vbCr)}
            Dim fields() As String = responseFromServer.Split(commonDelimiter, StringSplitOptions.RemoveEmptyEntries)
            dataStream.Close()
            response.Close()
            Dim stockQuoteCollection As New Dictionary(Of String, IList(Of String))
            Dim stockSingleQuote As IList(Of String)
            Dim singleQuote As String

            For Each singleQuote In fields
                stockSingleQuote = New List(Of String)
                If singleQuote <> String.Empty AndAlso singleQuote <> "" AndAlso singleQuote <> vbCr _
                    AndAlso singleQuote <> vbLf AndAlso singleQuote <> vbCrLf Then
                    singleQuote = singleQuote.Replace("""", "")
                    temp = singleQuote.Split(CChar(COMMA))
                    stockSingleQuote.Add(temp(1).Trim())

                    stockSingleQuote.Add(temp(4).Trim())
                    stockSingleQuote.Add(temp(11).Trim()) ' 11 is Today range
                    ' With exactly 16 fields the last one is taken, otherwise the
                    ' second-to-last. A line with fewer than 12 fields, or a repeated symbol,
                    ' throws, so no quotes are published for that request.
                    If temp.Length = 16 Then ' Get the last element in array
                        stockSingleQuote.Add(temp(15).Trim()) ' Get the last element in array 2 weeks change
                    Else
                        stockSingleQuote.Add(temp(temp.Length - 2).Trim())
                    End If

                    stockQuoteCollection.Add(temp(0).Trim(), stockSingleQuote)
                End If
            Next

            ' Raised on the consumer thread. Listeners that update controls must marshal to
            ' the UI thread themselves.
            RaiseEvent ReceivedStockQuote(stockQuoteCollection)

        Catch ex As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/MakeStockQuoteRequest: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Public Event ReceivedTrades(ByRef response As tradeSummaryResponse)
    Public Event TradeSummaryCompletedWithErrorEvent(ByVal errMsg As String)

    ''' <summary>
    ''' The white-label SESSION_FOLLOWS_NY flag picks the follow-NY summary or the standard one.
    ''' Both completion events end in OnTradeSummaryCompleted, and a filled synchronous response
    ''' is handled at once.
    ''' </summary>
    Private Sub MakeDownloadTradesRequest(Optional ByVal args As tradeSummaryRequest = Nothing)

        RemoveHandler RetailWrapper.wTradeSummaryCompletedEvent, AddressOf OnTradeSummaryCompleted
        AddHandler RetailWrapper.wTradeSummaryCompletedEvent, AddressOf OnTradeSummaryCompleted
        RemoveHandler RetailWrapper.wTradeSummaryFollowNyCompletedEvent, AddressOf OnTradeSummaryFollowNyCompleted
        AddHandler RetailWrapper.wTradeSummaryFollowNyCompletedEvent, AddressOf OnTradeSummaryFollowNyCompleted

        Dim tsr As tradeSummaryResponse = Nothing
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.USE_TRADEDOWNLOAD_NY, "") Then
            RetailWrapper.RequestFollowNYTradeSummary(args, tsr)
        Else
            RetailWrapper.RequestTradeSummary(args, tsr)
        End If

        If tsr IsNot Nothing Then
            OnTradeSummaryCompleted(tsr)
        End If

    End Sub

    Private Delegate Sub onTradeSummaryCompletedDel(ByVal tsr As tradeSummaryResponse)
    Private Delegate Sub onTradeSummaryCompletedWithErrorDel(ByVal errMsg As String)

    ''' <summary>
    ''' Raises ReceivedTrades on the UI thread.
    ''' </summary>
    Private Sub OnTradeSummaryCompleted(ByVal tsr As tradeSummaryResponse)

        Try

            Dim d As onTradeSummaryCompletedDel
            If ClsGlobalConfig.DelegateForm.InvokeRequired Then
                d = AddressOf OnTradeSummaryCompleted
                ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {tsr})
            Else
                RaiseEvent ReceivedTrades(tsr)
            End If

        Catch exs As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/OnTradeSummaryCompleted: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' On an error, the SOAP detail text is raised and logged. An error of any other type makes
    ''' the cast throw, which is logged instead. Reading Result after an error also throws, so
    ''' in that case ReceivedTrades never fires.
    ''' </summary>
    Private Sub OnTradeSummaryCompleted(ByVal tsr As TradeSummaryCompletedEventArgs)

        Try

            If Not tsr.Error Is Nothing Then
                RaiseEvent TradeSummaryCompletedWithErrorEvent(CType(tsr.Error, System.Web.Services.Protocols.SoapException).Detail.InnerText)
                logger.AddLine(logger.MessageType.Connection, "Exception in Connection/OnTradeSummaryCompleted: " & CType(tsr.Error, System.Web.Services.Protocols.SoapException).Detail.InnerText)
            End If

            OnTradeSummaryCompleted(tsr.Result)
        Catch exs As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/OnTradeSummaryCompleted: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Follow-NY results take the same path as standard summaries. A failed call is logged when
    ''' Result throws.
    ''' </summary>
    Private Sub OnTradeSummaryFollowNyCompleted(ByVal tsr As TradeSummaryFollowNyCompletedEventArgs)
        Try
            OnTradeSummaryCompleted(tsr.Result)
        Catch exs As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/OnTradeSummaryCompleted: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try
    End Sub

    Private Sub OnTradeSummaryCompletedWithError(ByVal errMsg As String)

        Try
            Dim d As onTradeSummaryCompletedWithErrorDel
            If ClsGlobalConfig.DelegateForm.InvokeRequired Then
                d = AddressOf OnTradeSummaryCompletedWithError
                ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {errMsg})
            Else
                RaiseEvent TradeSummaryCompletedWithErrorEvent(errMsg)
            End If
        Catch exs As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Connection/OnTradeSummaryCompletedWithError: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try
    End Sub

    Public Event ReceivedBooksAndRecords(ByVal response As Utilities.brJournalResponse)

    ''' <summary>
    ''' Same re-subscribe and synchronous-then-event pattern. Results go out through
    ''' ReceivedBooksAndRecords.
    ''' </summary>
    Private Sub MakeBooksAndRecordsRequest(Optional ByVal args As brJournalRequest = Nothing)

        RemoveHandler RetailWrapper.wBRJournalCompletedEvent, AddressOf OnBooksAndRecordsRequestCompleted
        AddHandler RetailWrapper.wBRJournalCompletedEvent, AddressOf OnBooksAndRecordsRequestCompleted

        Dim brr As brJournalResponse = Nothing
        RetailWrapper.RequestBooksAndRecordsSummary(args, brr)

        If brr IsNot Nothing Then
            OnBooksAndRecordsRequestCompleted(brr)
        End If
    End Sub

    Private Delegate Sub onBooksAndRecordsRequestCompletedDel(ByVal br As brJournalResponse)

    ''' <summary>
    ''' Raises ReceivedBooksAndRecords on the UI thread.
    ''' </summary>
    Private Sub OnBooksAndRecordsRequestCompleted(ByVal br As brJournalResponse)

        Try

            Dim d As onBooksAndRecordsRequestCompletedDel
            If ClsGlobalConfig.DelegateForm.InvokeRequired Then

                d = AddressOf OnBooksAndRecordsRequestCompleted
                ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {br})
            Else
                RaiseEvent ReceivedBooksAndRecords(br)
            End If

        Catch exs As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Conection/OnBooksAndRecordsCompleted: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' A failed async call throws from Result and is logged, with no event raised.
    ''' </summary>
    Private Sub OnBooksAndRecordsRequestCompleted(ByVal br As BRJournalCompletedEventArgs)
        Try
            OnBooksAndRecordsRequestCompleted(br.Result)
        Catch exs As Exception
            logger.AddLine(logger.MessageType.Connection, "Exception in Conection/OnBooksAndRecordsCompleted: " & exs.Message & vbCrLf & exs.StackTrace)
        End Try
    End Sub

    Public Event ChangePasswordCompleteEvent(ByVal response As String)
    Public Event ChangePasswordCompleteExEvent(ByVal response As System.Exception)

    Private Delegate Sub onChangePasswordCompletedDel(ByVal result As changePasswordResponse)          ' needed to Invoke the method from a thread.
    Private Delegate Sub onChangePasswordCompletedExDel(ByVal ex As Exception)

    ''' <summary>
    ''' Synchronous password change. The completion handler is wired after the call, so it
    ''' affects only later async completions. SOAP and network faults are reported to the UI
    ''' through ChangePasswordCompleteExEvent. Any other exception goes to
    ''' HandleMarginException, which also drops the FIX session.
    ''' </summary>
    Private Sub MakeChangePasswordRequest(Optional ByVal args As Object = Nothing)
        Dim request As changePasswordRequest
        Dim rsp As changePasswordResponse = Nothing

        Try

            request = CType(args, changePasswordRequest)
            RetailWrapper.wChangePassword(request, rsp)

            RemoveHandler RetailWrapper.wChangePasswordCompletedEvent, AddressOf OnChangePasswordCompleted
            AddHandler RetailWrapper.wChangePasswordCompletedEvent, AddressOf OnChangePasswordCompleted

            If rsp IsNot Nothing Then
                OnChangePasswordCompleted(rsp)
            End If

        Catch exs As Web.Services.Protocols.SoapException

            OnChangePasswordCompleted(exs)
        Catch exs As System.Net.WebException
            OnChangePasswordCompleted(exs)

        Catch exs As Exception
            HandleMarginException(exs, String.Empty)
        End Try
    End Sub

    Private Sub OnChangePasswordCompleted(ByVal result As changePasswordResponse)
        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As onChangePasswordCompletedDel
            d = AddressOf Me.OnChangePasswordCompleted
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {result})
        End If


    End Sub

    ''' <summary>
    ''' Raises ChangePasswordCompleteExEvent on the UI thread.
    ''' </summary>
    Private Sub OnChangePasswordCompleted(ByVal result As Exception)
        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As onChangePasswordCompletedExDel
            d = AddressOf Me.OnChangePasswordCompleted
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {result})

        Else
            RaiseEvent ChangePasswordCompleteExEvent(result)
        End If
    End Sub

    ''' <summary>
    ''' Reading e.Result rethrows a failed call as TargetInvocationException. The inner
    ''' exception goes to HandleMarginException, while listeners get the wrapper.
    ''' </summary>
    Private Sub OnChangePasswordCompleted(ByVal e As ChangePasswordCompletedEventArgs)
        Try
            OnChangePasswordCompleted(e.Result)
        Catch t As System.Reflection.TargetInvocationException
            HandleMarginException(t.InnerException, String.Empty)
            OnChangePasswordCompleted(t)
        Catch exs As Exception
            HandleMarginException(exs, String.Empty)
            OnChangePasswordCompleted(exs)
        End Try
    End Sub

#Region "MarginFunctions"

#Region "Polling"


#Region "CheckAccountInformation"


    ''' <summary>
    ''' Remembers the request so the reply can be matched to it, stamps the session user as
    ''' requester, and calls the wrapper synchronously. The poll counter rises after the reply
    ''' is handled. A successful synchronous reply therefore first resets the counter to 0 in
    ''' OnAllAccountInfoCompleted and then leaves it at 1.
    ''' </summary>
    Private Sub MakeRequestForAllAccountInfo(ByVal accountDetailsRequest As retailAccountsRequest)
        Dim result() As retailAccountsResponseAccount = Nothing

        Try
            SetStatus(My.Resources.Resources.accountdetails)

            Me._accountDetailsRequest = accountDetailsRequest
            Me._requestees = _accountDetailsRequest.requestedUserID
            _accountDetailsRequest.requestingUserID = Session.userID

            RetailWrapper.wretailAccountsRequest(_accountDetailsRequest, result)

            If result IsNot Nothing Then
                OnAllAccountInfoCompleted(result)
            End If

            Me._pollNotRespondedToCount += 1
        Catch exs As Exception
            HandleMarginException(exs, My.Resources.Resources.routeduserserror)
        End Try
    End Sub


    ''' <summary>
    ''' Looks only at the reply for the requesting user. A message is shown when that user has
    ''' no known client and the account is disabled, or when the known client's Enabled differs
    ''' from the server's value.
    ''' </summary>
    Private Sub CheckForAccountStatusChange(ByVal result() As retailAccountsResponseAccount)
        Try
            Dim showMessage As Boolean

            For Each Response As retailAccountsResponseAccount In result
                If _accountDetailsRequest.requestingUserID = Response.userID AndAlso Response.accountDetails IsNot Nothing Then
                    Dim contextClient As Client = ClsGlobalConfig.ClientManager.GetClient(Response.userID, False)

                    If contextClient Is Nothing AndAlso Response.accountDetails IsNot Nothing AndAlso Response.accountDetails.enabled = False Then
                        showMessage = True
                    ElseIf contextClient IsNot Nothing Then
                        showMessage = Not contextClient.Enabled = Response.accountDetails.enabled
                    End If

                    If showMessage Then
                        ShowAccountEnabledStateMessage(Response.accountDetails.enabled)
                    End If
                End If
            Next
        Catch ex As Exception
            logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/CheckForAccountStatusChange:" & ex.Message.ToString())
        End Try

    End Sub

    ' if user was logged into a hub. then logged into another.
    ' deglegation account flush out old value, since we use same object to represent all users, even though we construct them for every account.
    ' call this method.
    ' when logging back into the same hub.
    ' subsequent reconnects after a connection is dropped.

    Private Sub OnAllAccountInfoCompleted(ByVal result() As retailAccountsResponseAccount)
        ' Before start-up, the reply for the user's own request sets the hub name and raises
        ' ReceivedHubInfoEvent. A normal user then finishes the web side. A superuser triggers
        ' one more request for the full account list, and that reply, with _requestees
        ' Nothing, finishes it. After start-up, group and head replies add clients and other
        ' replies update user info. An empty reply still finishes start-up for a group user.
        If result IsNot Nothing AndAlso result.Length > 0 Then

            Dim list As New ArrayList
            Me._pollNotRespondedToCount = 0

            CheckForAccountStatusChange(result)

            If Not Me._initialized Then
                ClsGlobalConfig.ClientManager.AddClients(result)
                If (_requestees IsNot Nothing) Then
                    ' order of arguments might be important here with simulator.

                    If Not String.IsNullOrEmpty(WhiteLabelSupport.QAOverideHub) Then
                        WhiteLabelSupport.HubName = WhiteLabelSupport.QAOverideHub
                    Else
                        Me._hubName = result(0).resourceName
                    End If

                    If String.IsNullOrEmpty(Me._hubName) Then
                        logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/MakeHubRequest: Hub Request returning null")
                    End If

                    RaiseEvent ReceivedHubInfoEvent(Me._hubName)

                    ' wait for all received, not only the first.
                    If result(0).userType = UserType.Trading_User Then
                        ' make the call on the other end of the pairing, to get the user data
                        StartApp()
                    Else
                        ' For superusers, get the full accountlist
                        ' clear the flags to know when this test has come back and we can continue
                        Dim AccountRequestTradeDetails As New retailAccountsRequest
                        AccountRequestTradeDetails.requestedUserID = Nothing
                        AccountRequestTradeDetails.dataType = ClsGlobalConfig.ClientManager.SuperUser.GetRequestedData()
                        Me.MakeWebRequest(WebRequests.AllAccountInfoRequest, AccountRequestTradeDetails)
                    End If
                Else
                    StartApp()
                End If
            ElseIf result(0).userType = UserType.Group Then
                ClsGlobalConfig.ClientManager.AddClients(result)
            ElseIf result(0).userType = UserType.Head Then
                ClsGlobalConfig.ClientManager.AddClients(result)
                ClsGlobalConfig.ClientManager.RaiseEventNewUserLoggedOn()
            Else
                ClsGlobalConfig.ClientManager.SetUserInfo(result)
            End If
        Else
            If ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.Group Then
                StartApp()
            End If
            logger.AddLine(logger.MessageType.Connection, " Connection/OnAllAccountInfoCompleted: result from webservice is nothing or lenght is zero")
        End If
    End Sub

    ''' <summary>
    ''' Marks the web side as finished and tries to complete start-up. The FIX side may still be
    ''' pending.
    ''' </summary>
    Private Sub StartApp()
        Me._webDone = True
        InitApp()
    End Sub

    ''' <summary>
    ''' Errors reading the async result are treated as a margin failure, which also drops the
    ''' FIX session.
    ''' </summary>
    Private Sub OnAllAccountInfoCompleted(ByVal ra As RetailAccountsCompletedEventArgs)
        Try
            OnAllAccountInfoCompleted(ra.Result)
        Catch exs As Exception
            HandleMarginException(exs, My.Resources.Resources.routeduserserror)
        End Try
    End Sub

    ' check for enable account status.
    Private Sub OnHubInformationCompleted(Optional ByVal hubname As String = Nothing)
        ' checking account status here may expose a bug.
        ' check of enabled state.  enabled state is not correct.  
        Dim accountRequest As New retailAccountsRequest
        ' Queues a full account-info request for the session user, going through the same
        ' queue as every other web call.
        accountRequest.requestedUserID = {Session.userID}
        accountRequest.dataType = Utilities.Utils.GetRetailAccountsRequestDataType(RetailAccountsRequestDataType.All)

        ' Request user information
        MakeWebRequest(WebRequests.AllAccountInfoRequest, accountRequest)
    End Sub

    Private _hubRequestMade As Boolean = False
    Private _hubName As String


    Private Sub OnHubInformationCompleted(ByVal e As HubInformationCompletedEventArgs)
        ' Only the first hub name in the result is used.
        _hubName = e.Result(0)
        OnHubInformationCompleted(Me._hubName)
    End Sub

    Private Delegate Sub ShowMessageDelegate(ByVal isenabled As Boolean)

    ''' <summary>
    ''' Shared so it can be called without an instance. It moves to the UI thread and shows a
    ''' non-modal message, so the calling code is not blocked.
    ''' </summary>
    Public Shared Sub ShowAccountEnabledStateMessage(ByVal isenabled As Boolean)
        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As ShowMessageDelegate
            d = AddressOf ShowAccountEnabledStateMessage
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {isenabled})
        Else
            Dim message As String
            If isenabled Then
                message = My.Resources.Resources.accountenabled.ToString()
            Else
                message = My.Resources.Resources.accountdisabled.ToString()
            End If

            Dim msg As New frmMessage(My.Resources.Resources.marginalert, message, MsgBoxStyle.Information, "", WhiteLabelSupport.DataBaseItem.None, False)
            msg.Show()
        End If


    End Sub

#End Region

#End Region

#End Region

#Region "HandleErrors"


    ''' <summary>
    ''' Any margin failure resets both completion flags and disconnects FIX, so the whole logon
    ''' has to run again. SOAP faults use their detail text, which also becomes the message when
    ''' none was given, and the user ID is masked in the log. Thread aborts are only logged.
    ''' Other errors raise ConnectionError with the full exception text. The type checks are
    ''' exact matches, so subclasses of SoapException take the last branch.
    ''' </summary>
    Sub HandleMarginException(ByVal exs As Exception, ByVal showMessage As String)

        Me._webDone = False
        Me._fixDone = False

        Me._quickFixEngine.Disconnect("Webservice failed", True)

        Dim detailError As String = Nothing         ' put in to look at the inner error text
        If exs.GetType Is GetType(Web.Services.Protocols.SoapException) Then
            Try
                detailError = CType(exs, Web.Services.Protocols.SoapException).Detail.InnerText
                If showMessage = String.Empty Then showMessage = detailError
                RaiseConnectionErrorEvent(showMessage, detailError)
            Catch ex As Exception
                logger.AddLine(logger.MessageType.Connection, "Exception in Connection/HandleMarginException: " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
            If detailError IsNot Nothing Then
                logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/HandleMarginException: " & detailError.Replace(Connection.Session.userID, "*****"))
            End If

        ElseIf exs.GetType Is GetType(System.Threading.ThreadAbortException) Then
            logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/HandleMarginException: Threads aborted!!!!")
        Else
            logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/HandleMarginException: " & exs.ToString)
            RaiseConnectionErrorEvent(showMessage, exs.ToString)
        End If


        ' Re-login handling runs only after start-up, only for SOAP faults with detail text,
        ' and only when that text is not a bad-session error.
        If ClsGlobalConfig.IsInitialized AndAlso detailError IsNot Nothing AndAlso Not Utilities.Utils.BadSession(detailError) Then
            ' this is irrelevent is fix is not initialized.
            ' otherwise it will abort the app.
            ' If the webservice request has failed for some other reason, this might be detectable from the exception info. check that.
            InReloginCondition(detailError, showMessage)
        End If
    End Sub

    ''' <summary>
    ''' handle the error in some way, by sending information to the MD Connection.ConnectionError.
    ''' md Connection can wipe out all connection dependent resources if such an event is received  busy with multiple window displayed form load, and onconnectionerror can be initiated as private sub 
    '''connection.connectionerrorrequested resources have not been disposed of.
    '''this feature to feed the infromation incase md connection has already been disposed of.  
    ''' onconnection error takes place.  
    ''' md Connection may never be disposed if condition exists, but this should not be used, as this cause catastrophic errors.
    '''  
    ''' </summary>
    ''' <param name="errorinfo"></param>
    ''' <param name="dertailedError"></param>
    ''' <remarks>needed to look at the inner error text to see if the exception thrown was unimportant </remarks>
    Public Event ConnectionError(ByVal errorInfo As String, ByVal detailedError As String)

    ''' <summary>
    ''' Public so other components can report errors through the same ConnectionError event.
    ''' </summary>
    Sub RaiseConnectionErrorEvent(ByVal errorInfo As String, ByVal dertailedError As String)
        RaiseEvent ConnectionError(errorInfo, dertailedError)
    End Sub


    ''' <summary>
    ''' 
    ''' </summary>
    ''' <remarks>The runtime called with an invalid value. error in which the appserver may be invalidated.  clean up back to the connection state,
    ''' in which the user must log back on.Vice out of connection, condition has occurred.  
    ''' The session has refreshed.</remarks>
    Sub HandleInvalidSessionError()
        If ClsGlobalConfig.IsInitialized Then
            LostMarginConnection()         'call this the invalid session connection error.
        End If
    End Sub

#End Region

#Region "Extracted from MarginHubProxy"
#Region " Timer"
    Private _marginTimer As Threading.Timer
    Private _reLoginTimer As Threading.Timer
    ''' <summary>
    ''' A 30 s interval with at most 20 attempts means re-login tries for about 10 minutes.
    ''' Attempts 1 to 20 are sent on ticks 1 to 20, and tick 21 stops the timer and reports
    ''' "connection lost".
    ''' </summary>
    Private Const ReconnectPollTimeout As Integer = 30000
    Private Const MaxLOGIN_ATTEMPTS As Integer = 20
    ''' <summary>
    ''' Compared with "&gt;", so the fifth unanswered account poll counts as a lost margin
    ''' connection.
    ''' </summary>
    Private Const MaxWEBREQUESTSBeforeTimeout As Integer = 4
    Private Const MarginPollInterval As Integer = 30000

    ''' <summary>
    ''' Polls the margin account every MarginPollInterval: each tick queues an account-info
    ''' request for the session user. Only one timer is ever running.
    ''' </summary>
    Public Sub StartPollingMargin()
        If Me._marginTimer Is Nothing Then
            Me._marginTimer = New Threading.Timer(AddressOf OnMarginTimer, Nothing, MarginPollInterval, MarginPollInterval)
        End If
    End Sub

    Private Sub OnMarginTimer(ByVal state As Object)
        OnHubInformationCompleted()
    End Sub

    ''' <summary>
    ''' Change(-1, -1) stops further callbacks before the reference is dropped. Stopping also
    ''' resets the unanswered-poll count.
    ''' </summary>
    Public Sub StopPollingMargin()
        Me._pollNotRespondedToCount = 0
        If Me._marginTimer IsNot Nothing Then
            Me._marginTimer.Change(-1, -1)
        End If

        Me._marginTimer = Nothing
    End Sub

    ''' <summary>
    ''' A timer is created only if none exists, so repeated calls never stack timers. Each call
    ''' still resets the attempt count to 1. Callbacks run on thread-pool threads.
    ''' </summary>
    Public Sub StartReloginTimer()
        Me.LoginRequestCount = 1
        If Me._reLoginTimer Is Nothing Then
            Me._reLoginTimer = New Threading.Timer(AddressOf OnReloginTimer, Nothing, ReconnectPollTimeout, ReconnectPollTimeout)
        End If
    End Sub

    ''' <summary>
    ''' Resets the count to 0, which InReloginCondition reads as "no re-login in progress", then
    ''' stops and drops the timer.
    ''' </summary>
    Public Sub StopReloginMargin()
        Me.LoginRequestCount = 0
        If Me._reLoginTimer IsNot Nothing Then
            Me._reLoginTimer.Change(-1, -1)
        End If

        Me._reLoginTimer = Nothing
    End Sub

    ''' <summary>
    ''' Each tick queues a login request, which also empties the pending queue. A successful
    ''' login reaches OnLogOnCompleted, which stops this timer.
    ''' </summary>
    Private Sub OnReloginTimer(ByVal state As Object)

        If Me.LoginRequestCount > MaxLOGIN_ATTEMPTS Then
            Me.StopReloginMargin()
            RaiseConnectionErrorEvent("connection lost", String.Empty)
        Else
            logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/OnReloginTimer: Login attempt #" & Me.LoginRequestCount)
            Me.MakeWebRequest(WebRequests.loginWebRequest)
            Me.LoginRequestCount += 1
        End If

        DebugForFailure()

    End Sub

    ''' <summary>
    ''' After start-up, stops polling, empties the request queue through LogoutOfMargin (which
    ''' queues nothing), and begins the timed re-login cycle.
    ''' </summary>
    Private Sub LostMarginConnection()      'call this the invalid session connection error.

        If ClsGlobalConfig.IsInitialized Then
            logger.AddLine(logger.MessageType.ConnectionInfo, "Connection/handleQuickFixLogout: can not connect to webservice - reconnecting")
            Me.StopPollingMargin()
            ' clear the queue
            Me.MakeWebRequest(WebRequests.LogoutOfMargin)
            Me.StartReloginTimer()
        End If
    End Sub

    ''' <summary>
    ''' Too many unanswered account polls start a full re-login. Otherwise, a failure during an
    ''' active re-login is reported and the web session is cleared through the global
    ''' connection's OnLogoutCompleted.
    ''' </summary>
    Private Sub InReloginCondition(ByVal errorDetail As String, ByVal showMessage As String)
        If Me.PollNotRespondedToCount > MaxWEBREQUESTSBeforeTimeout Then
            Me.LostMarginConnection()
        Else
            If Me.LoginRequestCount > 0 Then
                ' signal the connection error via event.

                RaiseConnectionErrorEvent(showMessage, errorDetail)
                ClsGlobalConfig.Connection.OnLogoutCompleted()
            End If
        End If
    End Sub


    Private Shared Sub DebugForFailure()
    End Sub

    Public Event StatusChanged(ByVal status As String)


    ''' <summary>
    ''' Raised on the caller's thread, which may be the consumer thread, for example when
    ''' StartFixEngine runs after a queued login.
    ''' </summary>
    Public Sub SetStatus(ByVal status As String)
        RaiseEvent StatusChanged(status)
    End Sub

#End Region
#End Region
End Class
