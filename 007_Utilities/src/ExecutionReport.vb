''' <summary>
''' Pairs an order with the details of one execution report.
''' </summary>
Public Class ExecutionReport

    Private _Order As BaseOrderType
    Private _Line As String
    ''' <summary>
    ''' This stays Chr(0) until it is assigned.
    ''' </summary>
    Private _ExecType As Char
    Private _RejectReason As String
    Private _OriginalClientIdentifier As String


    ''' <summary>
    ''' Only the order is set here. Line, exec type, reject reason and the original identifier stay
    ''' empty until a caller assigns them.
    ''' </summary>
    Public Sub New(ByVal bo As BaseOrderType)
        Order = bo
    End Sub

    Public Property OriginalClientIdentifier() As String
        Get
            Return _OriginalClientIdentifier
        End Get
        Set(ByVal value As String)
            _OriginalClientIdentifier = value
        End Set
    End Property

    Public Property RejectReason() As String
        Get
            Return _RejectReason
        End Get
        Set(ByVal value As String)
            _RejectReason = value
        End Set
    End Property

    Public Property Line() As String
        Get
            Return _Line
        End Get
        Set(ByVal v As String)
            _Line = v
        End Set
    End Property

    Public Property ExecType() As Char
        Get
            Return _ExecType
        End Get
        Set(ByVal v As Char)
            _ExecType = v
        End Set
    End Property

    Public Property Order() As BaseOrderType
        Get
            Return _Order
        End Get
        Set(ByVal v As BaseOrderType)
            _Order = v
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' VB's + treats a Nothing Line as empty, so an unset report prints "Execution Report: - ".
        Return "Execution Report: - " + Line
    End Function

End Class
