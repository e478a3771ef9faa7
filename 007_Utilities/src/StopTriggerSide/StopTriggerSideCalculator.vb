' Decides which quote side, Bid or Offer, a stop order on a buy or sell price side triggers
' against. A calculator holds one price side and a context. GetTriggerSide first asks the
' context's user getter and uses that answer only when the context lets users change the trigger
' side; otherwise it falls back to the same-side or opposite-side rule. For returns shared Buy and
' Sell instances, built lazily with the Default context, so they keep whichever Default existed at
' first use.
Imports Foundation
Namespace StopTriggerSide
Public NotInheritable Class StopTriggerSideCalculator
    Implements IStopTriggerSide

#Region "Singleton Implementation"

    Private Shared _buyInstance As StopTriggerSideCalculator
    Private Shared _sellInstance As StopTriggerSideCalculator

    Private Shared ReadOnly Property BuyInstance() As StopTriggerSideCalculator
        Get
            ' The instance is created on first request and reused on every later call.
            If Not _buyInstance Is Nothing Then Return _buyInstance
            _buyInstance = New StopTriggerSideCalculator(QuickFixEngineConstants.SideType.Buy)
            Return _buyInstance
        End Get
    End Property

    Private Shared ReadOnly Property SellInstance() As StopTriggerSideCalculator
        Get
            If Not _sellInstance Is Nothing Then Return _sellInstance
            _sellInstance = New StopTriggerSideCalculator(QuickFixEngineConstants.SideType.Sell)
            Return _sellInstance
        End Get
    End Property

#End Region

#Region "Member Variables"

    Private ReadOnly _priceSide As QuickFixEngineConstants.SideType

    Private ReadOnly _context As StopTriggerSideCalculatorContext

#End Region

#Region "Constructors"

    Public Sub New(ByVal priceSide As QuickFixEngineConstants.SideType)
        Me.New(priceSide, StopTriggerSideCalculatorContext.[Default])
    End Sub

    Public Sub New(ByVal priceSide As QuickFixEngineConstants.SideType, ByVal context As StopTriggerSideCalculatorContext)
        ' Only Buy and Sell are accepted, and For passes other sides through to here, so those
        ' sides throw ArgumentOutOfRangeException.
        If QuickFixEngineConstants.SideType.Buy <> priceSide AndAlso QuickFixEngineConstants.SideType.Sell <> priceSide Then
            Throw New ArgumentOutOfRangeException("priceSide", priceSide, "Trigger side calculation is not supported for this price side.")
        End If

        _priceSide = priceSide
        _context = context
    End Sub

    Public Shared Function [For](ByVal priceSide As QuickFixEngineConstants.SideType) As StopTriggerSideCalculator
        If priceSide = QuickFixEngineConstants.SideType.Buy Then Return StopTriggerSideCalculator.BuyInstance
        If priceSide = QuickFixEngineConstants.SideType.Sell Then Return StopTriggerSideCalculator.SellInstance
        ' Sides other than Buy and Sell are never cached; this line always reaches the
        ' constructor, which throws.
        Return New StopTriggerSideCalculator(priceSide)
    End Function

#End Region

#Region "Public Methods"

    Public Function GetTriggerSide() As QuickFixEngineConstants.ExecutionSide Implements IStopTriggerSide.GetTriggerSide
        ' The getter is called even when user changes are disabled, so its settings read happens
        ' on every call.
        Dim userTriggerSide As Nullable(Of QuickFixEngineConstants.ExecutionSide) = _context.UserTriggerSideGetter.GetTriggerSide(_priceSide)

        ' Example: with UserCanChangeTriggerSide True and the user setting Offer, a Buy calculator
        ' returns Offer whatever StopOrdersTriggerOnSameSide says; with no user setting it uses
        ' the flag instead.
        If _context.UserCanChangeTriggerSide AndAlso userTriggerSide.HasValue Then
            Return userTriggerSide.Value
        ElseIf Not _context.StopOrdersTriggerOnSameSide Then
            Return OppositeSide()
        Else
            Return SameSide()
        End If
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Same-side rule: Buy triggers on Bid, and Sell triggers on Offer.
    ''' </summary>
    Private Function SameSide() As QuickFixEngineConstants.ExecutionSide
        If _priceSide = QuickFixEngineConstants.SideType.Buy Then Return QuickFixEngineConstants.ExecutionSide.Bid
        Return QuickFixEngineConstants.ExecutionSide.Offer
    End Function

    ''' <summary>
    ''' Opposite-side rule: Buy triggers on Offer, and Sell triggers on Bid.
    ''' </summary>
    Private Function OppositeSide() As QuickFixEngineConstants.ExecutionSide
        If _priceSide = QuickFixEngineConstants.SideType.Buy Then Return QuickFixEngineConstants.ExecutionSide.Offer
        Return QuickFixEngineConstants.ExecutionSide.Bid
    End Function

#End Region

End Class
End Namespace
