Public Class QuickFixException
    Inherits Exception

    ''' <summary>
    ''' Codes are grouped by thousands: 1000s for login and order lookup, 2000s for order status,
    ''' 3000s for cancel requests, 4000 for user lists, 5000s for market data and 6000s for business
    ''' message rejects; a member without an explicit value takes the previous value plus one.
    ''' </summary>
    Public Enum ErrorTypeList

        NoError = 0
        NotLoggedIn = 1000
        UnknownOrder = 1001
        BrokerOption

        ' ----------------------------
        ' Order Status
        ' ----------------------------
        InvalidOrderStatusDoesNotExist = 2000
        ''' <summary>
        ''' This is implicitly 2001, so the status entries run up to InvalidOrderStatusExpired =
        ''' 2007.
        ''' </summary>
        InvalidOrderStatusPendingNew
        InvalidOrderStatusNew
        InvalidOrderStatusPartiallyFilled
        InvalidOrderStatusFilled
        InvalidOrderStatusCancelled
        InvalidOrderStatusRejected
        InvalidOrderStatusExpired

        ' ----------------------------
        ' Order Cancel Request (35=F) & (35=G)
        ' ----------------------------
        OrderCancelRequestRejected = 3000
        ''' <summary>
        ''' This entry and the next two take 3001 to 3003 implicitly.
        ''' </summary>
        OrderCancelReplaceRequestRejected
        OrderTooLateTooCancel
        OrderAlreadyPendingCancel

        UserListReject = 4000

        ' ----------------------------
        ' Market Data Subscribe & Unsubscribe
        ' ----------------------------

        MARKET_DATA_SUBSCRIBE_UNSUBSCRIBE_REJECTED = 5000
        ''' <summary>
        ''' Counting on from 5000 gives UnknownSymbol 5001 through UnsupportedMDEntryType 5008, so
        ''' the explicit 5009 below continues the same sequence and the last three become 5010 to
        ''' 5012.
        ''' </summary>
        UnknownSymbol
        DuplicateId
        UnableToSubscribe
        InsufficientPermissions
        UnsupportedSubscriptionType
        UnsupportedMarketDepth
        UnsupportedMarketMDUpdateType
        UnsupportedAggregatedBook
        UnsupportedMDEntryType
        UnsupportedSessionId = 5009
        UnsupportedScope
        UnsupportedSettleFlag
        UnsupportedMDImplicitDelete

        '  -----------------------------------
        '   Business Message Reject
        '  -----------------------------------

        BusinessMessageReject = 6000
        BusinessMessageRejectOther = 6001
        BusinessMessageRejectUnknownId = 6002
        BusinessMessageRejectUnknownSecurity = 6003
        BusinessMessageRejectUnsupportedMessage = 6004
        BusinessMessageRejectAppNotAvailable = 6005
        BusinessMessageRejectMissingField = 6006
        BusinessMessageRejectNotAuthorised = 6007

    End Enum
    ''' <summary>
    ''' This is the primary code; _errorType2 holds an optional more specific code that defaults to
    ''' NoError.
    ''' </summary>
    Private _errorType1 As ErrorTypeList
    Private _errorType2 As ErrorTypeList
    Private _cxErrorText As String
    Private _originalOrder As BaseOrderType
    Private _displayedMessage As String


    Public ReadOnly Property ErrorType1() As ErrorTypeList
        Get
            Return _errorType1
        End Get
    End Property

    Public Property DisplayedMessage() As String
        Get
            Return _displayedMessage
        End Get
        Set(ByVal value As String)
            _displayedMessage = value
        End Set
    End Property

    Public Property OriginalOrder() As BaseOrderType
        Get
            Return _originalOrder
        End Get
        Set(ByVal value As BaseOrderType)
            _originalOrder = value
        End Set
    End Property

    Public ReadOnly Property ErrorType2() As ErrorTypeList
        Get
            Return _errorType2
        End Get
    End Property

    Public ReadOnly Property CxErrorText() As String
        Get
            Return _cxErrorText
        End Get
    End Property


    ''' <summary>
    ''' The exception text becomes the base Message and innerException is chained through the base
    ''' class; cxErrorStr is kept apart in CxErrorText, and OriginalOrder starts as Nothing until a
    ''' caller sets it through its property.
    ''' </summary>
    Public Sub New(ByVal t_errorType1 As ErrorTypeList, Optional ByVal t_errorType2 As ErrorTypeList = ErrorTypeList.NoError,
            Optional ByVal exceptionStr As String = "", Optional ByVal cxErrorStr As String = "", Optional innerException As Exception = Nothing)

        MyBase.New(exceptionStr, innerException)
        _errorType1 = t_errorType1
        _errorType2 = t_errorType2
        _cxErrorText = cxErrorStr
        _originalOrder = Nothing
    End Sub
End Class
