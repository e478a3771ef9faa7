' Abstract source of a user-chosen trigger side for each price side; returning Nothing means the
' user made no choice.
Imports Foundation
Namespace StopTriggerSide
Public MustInherit Class UserTriggerSideGetter

    Public MustOverride Function GetTriggerSide(ByVal priceSide As QuickFixEngineConstants.SideType) As Nullable(Of QuickFixEngineConstants.ExecutionSide)

End Class
End Namespace
