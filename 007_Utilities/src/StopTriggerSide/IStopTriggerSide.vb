Namespace StopTriggerSide
''' <summary>
''' A strategy that gives the side (bid or offer) on which a stop order triggers.
''' </summary>
Public Interface IStopTriggerSide
    Function GetTriggerSide() As QuickFixEngineConstants.ExecutionSide
End Interface
End Namespace
