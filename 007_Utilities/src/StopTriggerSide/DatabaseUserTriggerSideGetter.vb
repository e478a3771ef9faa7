' Reads the user's default trigger side for a price side from white-label database settings and
' turns it into an ExecutionSide. It returns Nothing when the setting is empty or cannot be
' parsed. GetTriggerSide picks the buy or sell setting, then parses it; a parse failure is logged
' by the parser, rethrown, and turned into Nothing by the caller.
Imports Foundation
Imports Utilities.WhiteLabelSupport
Namespace StopTriggerSide
Public NotInheritable Class DatabaseUserTriggerSideGetter
    Inherits UserTriggerSideGetter

    Public Overrides Function GetTriggerSide(ByVal side As QuickFixEngineConstants.SideType) As Nullable(Of QuickFixEngineConstants.ExecutionSide)
        Dim sTriggerSide As String = GetTriggerSideStringFromDatabase(side)
        ' An empty or missing setting means no user choice, so the calculator falls back to its
        ' configured rule.
        If String.IsNullOrEmpty(sTriggerSide) Then Return Nothing

        Try
            Return ParseTriggerSideString(sTriggerSide)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#Region "Private Methods"

    Private Shared Function GetTriggerSideStringFromDatabase(ByVal priceSide As QuickFixEngineConstants.SideType) As String
        ' We want the method of dealing with trigger side to be as transparent as possible.
        If priceSide = QuickFixEngineConstants.SideType.Buy Then
            Return WhiteLabelString(DataBaseItem.DefaultTriggerSideBuy, Nothing)
        Else
            Return WhiteLabelString(DataBaseItem.DefaultTriggerSideSell, Nothing)
        End If
    End Function

    Private Shared Function ParseTriggerSideString(ByVal side As String) As QuickFixEngineConstants.ExecutionSide
        Try
            ' Enum.Parse here is case-sensitive and accepts either a member name or a numeric
            ' string.
            Dim parsed As Object = [Enum].Parse(GetType(QuickFixEngineConstants.ExecutionSide), side)
            Return CType(parsed, QuickFixEngineConstants.ExecutionSide)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.LogInfoToServer, String.Format("Error parsing user trigger side from string ""{0}"".", side))
            Throw
        End Try
    End Function

#End Region

End Class
End Namespace
