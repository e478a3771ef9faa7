' Bundles the three inputs the trigger-side calculator reads: where user choices come from,
' whether users may override the side, and whether stops trigger on the same side. Default builds
' one shared instance lazily from white-label settings, paired with a database-backed getter. All
' properties are writable, so other contexts can be built with an object initializer.
Imports Utilities.WhiteLabelSupport
Namespace StopTriggerSide
Public NotInheritable Class StopTriggerSideCalculatorContext

#Region "Singleton Implementation"

    Private Shared _default As StopTriggerSideCalculatorContext

    Public Shared ReadOnly Property [Default]() As StopTriggerSideCalculatorContext
        Get
            ' Once built, the settings are read only once; later changes to them are not picked
            ' up.
            If Not _default Is Nothing Then Return _default

            ' Construct the instance if necessary.
            ' This moves otherwise potentially expensive initialization out of static initialization. 
            Dim userCanChangeTriggerSide As Boolean = WhiteLabelBoolean(WhiteLabelItem.VIKING_ENABLE_STOP_TRIGGER_SIDE, "")
            Dim stopOrdersTriggerOnSameSide As Boolean = WhiteLabelBoolean(WhiteLabelItem.STOP_ORDERS_TRIGGER_ON_SAME_SIDE, WhitelabelSection.applicationWL, True)

            ' Default hands out one mutable instance, so changing its properties affects every
            ' calculator that uses it, including the cached Buy and Sell ones.
            _default = New StopTriggerSideCalculatorContext() With {.UserTriggerSideGetter = New DatabaseUserTriggerSideGetter(), .UserCanChangeTriggerSide = userCanChangeTriggerSide, .StopOrdersTriggerOnSameSide = stopOrdersTriggerOnSameSide}
            Return _default

        End Get
    End Property

#End Region

#Region "Properties"

    Public Property UserTriggerSideGetter() As UserTriggerSideGetter

    Public Property UserCanChangeTriggerSide() As Boolean

    Public Property StopOrdersTriggerOnSameSide() As Boolean

#End Region

End Class
End Namespace
