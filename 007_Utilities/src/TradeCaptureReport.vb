''' <summary>
''' Holds one trade capture report's fields as plain get/set properties with no validation, plus two
''' derived figures. CalculateCounterAmount multiplies Amount by Rate, and WholeAmount rounds Amount
''' and negates it for sell actions. CounterAmount is a separate stored value, and nothing keeps it
''' in step with CalculateCounterAmount.
''' </summary>
<System.CLSCompliant(True)> _
Public Class TradeCaptureReport

#Region "Private memberdata"

    Private m_tradeID As String
    Private m_excelTradeID As String
    Private m_trader As String
    Private m_status As String
    Private m_tradeType As String
    Private m_counterParty As String
    ''' <summary>
    ''' Stored independently, so setting Amount or Rate does not change it.
    ''' </summary>
    Private m_counterAmount As Double
    Private m_action As String
    Private m_ccy As String
    Private m_amount As Double
    Private m_vs As String
    ''' <summary>
    ''' The date fields hold DateTime.MinValue until they are set.
    ''' </summary>
    Private m_valueDate As DateTime
    Private m_rate As Double
    Private m_points As String
    Private m_pair As String
    Private m_tradeDate As DateTime
    Private m_tradeDirection As TradeDirection
    Private m_dealId As String
    Private m_broker As String
    ''' <summary>
    ''' Written only through SetRow; no property reads it back.
    ''' </summary>
    Private row As Long

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Values start at 1, so a report whose Direction was never set holds 0, which matches neither
    ''' member.
    ''' </summary>
    Enum TradeDirection
        Normal = 1 '1 is normal, for XAUUSD etc
        Inverse = 2 '2 is inverse, for system xxx/XAU
    End Enum
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Any TradeDirection value is stored as given, including values outside the enum.
    ''' </summary>
    Public Property Direction() As TradeDirection
        Get
            Return m_tradeDirection
        End Get
        Set(ByVal Value As TradeDirection)
            m_tradeDirection = Value
        End Set
    End Property

    Public Property ExcelTradeId() As String
        Get
            Return m_excelTradeID
        End Get
        Set(ByVal Value As String)
            m_excelTradeID = Value
        End Set
    End Property

    Public Property CounterAmount() As Double
        Get
            Return m_counterAmount
        End Get
        Set(ByVal Value As Double)
            m_counterAmount = Value
        End Set
    End Property
    ''' <summary>
    ''' Computed on each call and not stored. Example: Amount 1000 and Rate 1.25 give 1250, while
    ''' CounterAmount keeps whatever was last assigned to it.
    ''' </summary>
    Public Function CalculateCounterAmount() As Double
        CalculateCounterAmount = Me.Amount * Me.Rate
    End Function

    Public Property Pair() As String
        Get
            Return m_pair
        End Get
        Set(ByVal Value As String)
            m_pair = Value
        End Set
    End Property
    ''' <summary>
    ''' Write-only: there is no matching getter for the stored row.
    ''' </summary>
    Public Sub SetRow(ByVal x As Long)
        row = x
    End Sub
    Public Property TradeId() As String
        Get
            Return m_tradeID
        End Get
        Set(ByVal Value As String)
            m_tradeID = Value
        End Set
    End Property
    Public Property Trader() As String
        Get
            Return m_trader
        End Get
        Set(ByVal Value As String)
            m_trader = Value
        End Set
    End Property
    Public Property TradeType() As String
        Get
            Return m_tradeType
        End Get
        Set(ByVal Value As String)
            m_tradeType = Value
        End Set
    End Property

    Public Property CounterParty() As String
        Get
            Return m_counterParty
        End Get
        Set(ByVal Value As String)
            m_counterParty = Value
        End Set
    End Property
    Public Property Action() As String
        Get
            Return m_action
        End Get
        Set(ByVal Value As String)
            m_action = Value
        End Set
    End Property
    Public Property Ccy() As String
        Get
            Return m_ccy
        End Get
        Set(ByVal Value As String)
            m_ccy = Value
        End Set
    End Property
    Public Property Vs() As String
        Get
            Return m_vs
        End Get
        Set(ByVal Value As String)
            m_vs = Value
        End Set
    End Property
    Public Property ValueDate() As DateTime
        Get
            Return m_valueDate
        End Get
        Set(ByVal Value As DateTime)
            m_valueDate = Value
        End Set
    End Property
    Public Property Rate() As Double
        Get
            Return m_rate
        End Get
        Set(ByVal Value As Double)
            m_rate = Value
        End Set
    End Property

    Public Property TradeDate() As DateTime
        Get
            Return m_tradeDate
        End Get
        Set(ByVal Value As DateTime)
            m_tradeDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Math.Round uses banker's rounding, so .5 goes to the even neighbour. Example: Amount 2500.5
    ''' with Action "SELL" gives -2500. Any casing of "sell" negates the amount, and any other
    ''' Action, including Nothing, leaves it positive.
    ''' </summary>
    Function WholeAmount() As Double
        WholeAmount = Math.Round(Amount)
        If LCase(Me.Action) = "sell" Then
            WholeAmount = -WholeAmount
        End If
    End Function
    ''' <summary>
    ''' Amount is the source value for both WholeAmount and CalculateCounterAmount.
    ''' </summary>
    Public Property Amount() As Double
        Get
            Return m_amount
        End Get
        Set(ByVal Value As Double)
            m_amount = Value
        End Set
    End Property
    Public Property DealId() As String
        Get
            Return m_dealId
        End Get
        Set(ByVal Value As String)
            m_dealId = Value
        End Set
    End Property
    Public Property Broker() As String
        Get
            Return m_broker
        End Get
        Set(ByVal Value As String)
            m_broker = Value
        End Set
    End Property

    Private m_TradeReportId As String
    Public Property TradeReportId() As String
        Get
            Return m_TradeReportId
        End Get
        Set(ByVal value As String)
            m_TradeReportId = value
        End Set
    End Property
#End Region

End Class
