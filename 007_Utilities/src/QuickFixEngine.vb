Imports System.Globalization

Partial Public Class QuickFixEngine
    Implements QuickFix.Application


    'these are only used for when we want to be notified of new orders
    Public Event ActiveOrderEvent As ActiveOrderEventEventHandler
    Public Event OrderHistoryRptEndEvent As OrderHistoryRptEndEventEventHandler

    Public Event FromAdminEvent As FromAdminEventEventHandler
    Public Event FromAppEvent As FromAppEventEventHandler
    Public Event FixFailedToConnectEvent As FixFailedToConnectEventEventHandler

    Public Event TradeCaptureReport As TradeCaptureReportHandler
    Public Event ReceivedUserPropertiesEvent As ReceivedUserPropertiesEventEventHandler
    Public Event BroadCastMessageEvent As BroadCastMessageEventEventHandler
    Public Event ReceivedOrderMassCancelReport As ReceivedOrderMassCancelReportEventHandler
    Public Event SecurityInfoReceivedEvent As SecurityInfoReceivedEventEventHandler

    Public Event TradeCaptureReportXML As TradeCaptureReportHandlerXML
    Public Event ChangePasswordCompleteEvent As ChangePasswordCompleteEventEventHandler
    Public Event ChangePasswordCompleteExEvent As ChangePasswordCompleteExEventEventHandler
    Public Event ExecutionReportEvent As ExecutionDelegate

    Public Event ReceivedServerNotificationEvent As ReceivedServerNotificationEventEventHandler

    Public Event QFEErrorEvent As ErrorDel
    Public Event QFBadOrderEvent As ErrorDel

    Public Event FixLogOnAndTradeSsnOpenEvent As FixLogOnAndTradeSsnOpenEventEventHandler
    Public Event PasswordResetRequiredEvent As PasswordResetRequiredEventEventHandler
    Public Event FixLogOnForSTPEvent As FixLogOnForSTPEventEventHandler
    Public Event FixLogOutEvent As FixLogOutEventEventHandler

    Public Event FixForceLogOff As ForceLogOutDelegate

    Public Event MarketDataEvent As MarketDataEventEventHandler
    Public Event MarketDataOfferEvent As MarketDataOfferEventHandler
    Public Event RoutedUserLogonEvent As RoutedUserLogOnHandler
    Public Event RoutedUserLogoffEvent As RoutedUserLogOffHandler
    Public Event PeggedOrderUpdateEvent As PeggedOrderUpdateEventEventHandler
    Public Event RoutedUserListEvent As RoutedUserListHandler

    Public Event ReceivedPositionUpdateEvent As ReceivedPositionUpdateEventEventHandler
    Public Event ReceivedCommissionUpdateEvent As ReceivedCommissionUpdateEventEventHandler

    Public Event ReceivedUserDisabledEvent As ReceivedUserDisabledEventEventHandler
    Public Event ShowAgreementScrnEvent As ShowAgreementScrnDel
    Public Event CollateralReportEvent As CollateralReportEventEventHandler

    Public Event CollateralResponseEvent As CollateralResponseEventEventHandler

    Public Event PartyDetailsEvent As PartyDetailsEventEventHandler

    Public Event ReceivedSessionTicketEvent As ReceivedSessionTicketEventEventHandler

    ''' <summary>
    ''' Shared across every engine instance in the process, not per session.
    ''' </summary>
    Private Shared _uniqueid As Integer = 0

    Private _SocketInitiator As QuickFix.Initiator

    Private _Logfactory As QuickFix.LogFactory

    Private _SessionId As QuickFix.SessionID
    Private _SenderCompId As String
    Private _TargetCompId As String

    Private _StackName As String
    Private _FixHost As String
    Private _FixPort As String
    Private _Password As String

    Private _ActiveOrderTracker As ActiveOrderTracker

    'this is liability accounts orders history or profile orders
    Private _OrderHistoryOrders As List(Of QFBaseOrderType)

    Public Shared ServerTime As Date

    'only valid name if acting on behalf of another user
    'otherwise name will be same as _SenderCompId

    Private m_runningDirectory As String

    Public ReadOnly Property ActiveOrders() As IEnumerable(Of QFBaseOrderType)
        Get
            ' The set is built by the tracker on each read, so every access reflects its current
            ' state.
            Return _ActiveOrderTracker.GetActiveAllActiveOrders()
        End Get
    End Property

    Public ReadOnly Property OrderHistoryOrders() As List(Of QFBaseOrderType)
        Get
            ' The same list instance is handed out, so callers that add or remove items change the
            ' engine's own history.
            Return _OrderHistoryOrders
        End Get
    End Property

    Public Property QFThreadUICulture() As CultureInfo
        Get
            ' This reads the same backing field as QuickFixThreadUICulture, so the two properties
            ' are interchangeable.
            Return QuickFixThreadUICulture
        End Get

        Set(ByVal Value As CultureInfo)
            ' Only the calling thread's UI culture changes. Threads that are already running keep
            ' their own culture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = Value
            QuickFixThreadUICulture = Value
        End Set
    End Property

    Public Property SenderCompID() As String
        Get
            Return _SenderCompId
        End Get
        Set(ByVal value As String)
            _SenderCompId = value
        End Set
    End Property

    Public Property TargetCompID() As String
        Get
            Return _TargetCompId
        End Get
        Set(ByVal value As String)
            _TargetCompId = value
        End Set
    End Property

    Public Property StackName() As String
        Get
            Return _StackName
        End Get
        Set(ByVal value As String)
            _StackName = value
        End Set
    End Property

    Public Property FixHost() As String
        Get
            Return _FixHost
        End Get
        Set(ByVal value As String)
            _FixHost = value
        End Set
    End Property

    Public Property FixPort() As String
        Get
            Return _FixPort
        End Get
        Set(ByVal value As String)
            _FixPort = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            _Password = value
        End Set
    End Property

    Public Property ReverseMakerTradeCapture() As Boolean
        Get
            Return _reverseMakerTradeCapture
        End Get
        Set(ByVal value As Boolean)
            _reverseMakerTradeCapture = value
        End Set
    End Property

    Public Property StoreAllQuickFixMessages() As Boolean
        Get
            Return _storeAllQuickFixMessages
        End Get
        Set(ByVal value As Boolean)
            _storeAllQuickFixMessages = value
        End Set
    End Property

    Public Property RoutedUserName() As String
        Get
            ' In VB an empty or Nothing string both compare equal to String.Empty, so either falls
            ' back to the sender comp ID. IIf returns Object, so the result is converted to String
            ' on return.
            Return IIf(_routedUserName = String.Empty, _SenderCompId, _routedUserName)
        End Get
        Set(ByVal value As String)
            _routedUserName = value
        End Set
    End Property

    Public Property RunningDirectory() As String
        Get
            Return m_runningDirectory
        End Get
        Set(ByVal value As String)
            m_runningDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' determines if quickfix logon successfull.
    ''' </summary>
    Public ReadOnly Property IsLoggedOn() As Boolean
        Get
            ' Before an initiator is created, this reports False instead of querying one.
            If _SocketInitiator Is Nothing Then
                Return False
            End If

            Return _SocketInitiator.isLoggedOn()
        End Get
    End Property

    Public Property QuickFixThreadUICulture() As CultureInfo
        Get
            Return _QuickFixUICulture
        End Get
        Set(ByVal value As CultureInfo)
            ' The field is stored before the thread culture is applied, so the getter returns the
            ' new value even if applying it throws.
            _QuickFixUICulture = value
            System.Threading.Thread.CurrentThread.CurrentUICulture = value
        End Set
    End Property

    Public Property Product() As Integer
        Get
            Return _product
        End Get
        Set(ByVal value As Integer)
            _product = value
        End Set
    End Property

    Public Property UseFix44() As Boolean
        Get
            Return _useFix44
        End Get
        Set(ByVal value As Boolean)
            _useFix44 = value
        End Set
    End Property

    Public Property UseSSL() As Boolean
        Get
            Return _usessl
        End Get
        Set(ByVal value As Boolean)
            _usessl = value
        End Set
    End Property

    ''' <summary>
    ''' This is overwritten by fromAdmin whenever a logon arrives carrying field 925.
    ''' </summary>
    Public Property SessionTicket() As String
        Get
            Return _sessionTicket
        End Get
        Set(ByVal value As String)
            _sessionTicket = value
        End Set
    End Property

    ''' <summary>
    ''' This is overwritten with the session ticket on a ticketed logon when Utils._2faEnabled is
    ''' set.
    ''' </summary>
    Public Property oneTimePassword() As String
        Get
            Return _oneTimePassword
        End Get
        Set(ByVal value As String)
            _oneTimePassword = value
        End Set
    End Property

    ''' <summary>
    ''' This stays Nothing until a ticketed logon whose Text holds a parsable time arrives. It
    ''' returns to Nothing after a ticketed logon without Text.
    ''' </summary>
    Public ReadOnly Property LastLogon() As Nullable(Of DateTime)
        Get
            Return _lastlogon
        End Get
    End Property

    Private Const IF_SIDE As Integer = 1
    Private Const THEN_SIDE As Integer = 2

    Public Const Leg1StopLimit As String = "4"
    Public Const Leg1StopLoss As String = "3"

    ''' <summary>
    ''' This is a Shared slot, so one instance is visible to all code in the class regardless of
    ''' which object set it.
    ''' </summary>
    Private Shared _engine As QuickFixEngine
    Private _QuickFixUICulture As CultureInfo
    Private Const UNEXPECTED_ERROR As String = "Unexpected error"
    Private m_subscritionCounter As Integer
    Private Const NOT_USED As Integer = 0
    Private _usessl As Boolean
    Private Const HUB_AGREEMENT As String = "HUB_AGREEMENT"
    ''' <summary>
    ''' This holds the value from field 925 of the last ticketed logon and backs the SessionTicket
    ''' property.
    ''' </summary>
    Private _sessionTicket As String
    Private _oneTimePassword As String
    ''' <summary>
    ''' This is not read or written in the code shown here.
    ''' </summary>
    Private _isFixReconnection As Boolean
    Private _cofVer As String
    Private _tradingStatus As TradingStatus
    ''' <summary>
    ''' This is not assigned in fromAdmin. The reject branch reports user properties through an
    ''' event instead.
    ''' </summary>
    Private _receivedUserProperties As Boolean
    Private _rejectMessage As String
    ''' <summary>
    ''' This is set from the Text of a ticketed logon and exposed read-only through LastLogon.
    ''' </summary>
    Private _lastlogon As Nullable(Of DateTime)

    ''' <summary>
    ''' QuickFix calls this for every incoming session-level message. It records the sending time,
    ''' then handles logoff, reject and logon by message type (tag 35). It finishes by raising
    ''' FromAdminEvent for every message except a logon that fails the ticket check below, which
    ''' returns early.
    ''' </summary>
    Public Sub fromAdmin(ByVal message As QuickFix.Message, ByVal sessionID As QuickFix.SessionID) Implements QuickFix.Application.fromAdmin
        ' Tag 52 is the header's sending time, so the shared ServerTime is refreshed by every
        ' admin message, heartbeats included. Being Shared, it holds the latest value from any
        ' engine instance.
        ServerTime = message.getHeader().getUtcTimeStamp(QuickFix.SendingTime.FIELD)

        ' For a Logout ("5"), the reason is kept only when the Text field is present. Otherwise
        ' _closeReason keeps whatever an earlier logoff stored.
        If message.getHeader().getString(QuickFix.MsgType.FIELD) = "5" Then
            If message.isSetField(QuickFix.Text.FIELD) Then
                _closeReason = message.getField(QuickFix.Text.FIELD)
                Foundation.logger.AddLine(Foundation.logger.MessageType.QuickFix, "FIX logoff message received")
            End If
        ElseIf message.getHeader().getString(QuickFix.MsgType.FIELD) = "3" Then
            ' Tag 58 is read only when it is set, like the Text handling in the logout and logon
            ' branches.
            Dim rejectText As String = If(message.isSetField(QuickFix.Text.FIELD), message.getField(QuickFix.Text.FIELD), String.Empty)
            If rejectText = "Invalid MsgType" Then
                ' A session-level reject whose text is "Invalid MsgType" and whose referenced
                ' message type (tag 372) is "U13" is reported through ReceivedUserPropertiesEvent
                ' with Nothing and True. It passes the raw _routedUserName field, which stays
                ' empty when not routed, rather than the RoutedUserName property that falls back
                ' to the sender.
                If message.getField(QuickFix.RefMsgType.FIELD) = "U13" Then
                    RaiseEvent ReceivedUserPropertiesEvent(Nothing, True, _routedUserName)
                End If
            End If
        ElseIf message.getHeader().getString(QuickFix.MsgType.FIELD) = "A" Then
            ' A logon carrying field 925 is treated as holding the session ticket. Without it, the
            ' session is dropped only when _cofVer is empty.
            If message.isSetField(925) Then
                If message.isSetField(QuickFix.Text.FIELD) Then
                    Dim logonText As String = message.getField(QuickFix.Text.FIELD)
                    ' The Text is read as a fixed layout: characters 0–3 are the year, 4–5 the
                    ' month and 6–7 the day. Character 8 is skipped, and everything from index 9
                    ' is split on colons into hour, minute and second, giving a UTC time. Text
                    ' that is shorter or laid out differently makes Substring or CInt throw before
                    ' the ticket is stored.
                    Dim timeParts As String() = logonText.Substring(9).Split(":".ToCharArray())
                    _lastlogon = New DateTime(CInt(logonText.Substring(0, 4)), CInt(logonText.Substring(4, 2)), CInt(logonText.Substring(6, 2)), CInt(timeParts(0)), CInt(timeParts(1)), CInt(timeParts(2)), DateTimeKind.Utc)
                Else
                    ' A ticketed logon with no Text clears LastLogon, so a stale time from an
                    ' earlier logon is not reported.
                    _lastlogon = Nothing
                End If
                _sessionTicket = message.getField(925)
                ' When Utils._2faEnabled is set, the ticket also replaces the one-time password,
                ' overwriting any value the caller assigned through oneTimePassword.
                If Utils._2faEnabled Then
                    _oneTimePassword = _sessionTicket
                End If
                RaiseEvent ReceivedSessionTicketEvent(_sessionTicket)
            ElseIf String.IsNullOrEmpty(_cofVer) Then
                Foundation.logger.AddLine(Foundation.logger.MessageType.QuickFix, "Session ticket not set in logon message")
                ' The early Return means FromAdminEvent is not raised for this logon. Listeners
                ' only see the disconnect.
                Disconnect("Session ticket empty", True)
                Return
            End If
        End If

        ' This is reached for every admin message type, including types not handled above.
        RaiseEvent FromAdminEvent(message)
    End Sub

End Class
