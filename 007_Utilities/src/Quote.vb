''' <summary>
''' Represents one bank's quote on a trade, read from the repeated quote elements of a Trade.
''' spotRate and cost are always serialized. The forward-style values and the two status
''' Booleans are optional through Specified partners, so each of them is written only when its
''' flag is True. A reader must check those flags, because a missing element leaves 0 or False
''' in the value.
''' </summary>
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/trades"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Class Quote

    Private _bankId As String

    ''' <summary>
    ''' spotRate has no flag and goes out even when it is 0, so an unset quote still claims a
    ''' spot rate of 0.
    ''' </summary>
    Private _spotRate As Decimal

    ''' <summary>
    ''' points, nearRate and swapPoints are each optional on their own. Any one of them can be
    ''' present without the others.
    ''' </summary>
    Private _points As Decimal

    Private _pointsSpecified As Boolean

    Private _nearRate As Decimal

    Private _nearRateSpecified As Boolean

    Private _swapPoints As Decimal

    Private _swapPointsSpecified As Boolean

    ''' <summary>
    ''' isDone and isCancelled are flagged separately. The class does not prevent both from
    ''' being True at once.
    ''' </summary>
    Private _isDone As Boolean

    Private _isDoneSpecified As Boolean

    Private _isCancelled As Boolean

    Private _isCancelledSpecified As Boolean

    ''' <summary>
    ''' cost has no flag, so it is written on every quote, as 0 when it was never assigned.
    ''' </summary>
    Private _cost As Decimal

    Public Property bankId() As String
        Get
            Return Me._bankId
        End Get
        Set(ByVal value As String)
            Me._bankId = value
        End Set
    End Property


    Public Property spotRate() As Decimal
        Get
            Return Me._spotRate
        End Get
        Set(ByVal value As Decimal)
            Me._spotRate = value
        End Set
    End Property

    Public Property points() As Decimal
        Get
            Return Me._points
        End Get
        Set(ByVal value As Decimal)
            Me._points = value
        End Set
    End Property

    ''' <summary>
    ''' The serializer pairs this XmlIgnore'd flag with points by name. If either is renamed,
    ''' points is always written instead.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property pointsSpecified() As Boolean
        Get
            Return Me._pointsSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._pointsSpecified = value
        End Set
    End Property

    Public Property nearRate() As Decimal
        Get
            Return Me._nearRate
        End Get
        Set(ByVal value As Decimal)
            Me._nearRate = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property nearRateSpecified() As Boolean
        Get
            Return Me._nearRateSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._nearRateSpecified = value
        End Set
    End Property

    Public Property swapPoints() As Decimal
        Get
            Return Me._swapPoints
        End Get
        Set(ByVal value As Decimal)
            Me._swapPoints = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property swapPointsSpecified() As Boolean
        Get
            Return Me._swapPointsSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._swapPointsSpecified = value
        End Set
    End Property

    Public Property isDone() As Boolean
        Get
            Return Me._isDone
        End Get
        Set(ByVal value As Boolean)
            Me._isDone = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property isDoneSpecified() As Boolean
        Get
            Return Me._isDoneSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._isDoneSpecified = value
        End Set
    End Property

    Public Property isCancelled() As Boolean
        Get
            Return Me._isCancelled
        End Get
        Set(ByVal value As Boolean)
            Me._isCancelled = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property isCancelledSpecified() As Boolean
        Get
            Return Me._isCancelledSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._isCancelledSpecified = value
        End Set
    End Property

    Public Property cost() As Decimal
        Get
            Return Me._cost
        End Get
        Set(ByVal value As Decimal)
            Me._cost = value
        End Set
    End Property

End Class
